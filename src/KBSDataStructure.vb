''' <summary>
''' Default table of 130 byte parameters with a writable flag for each, read and changed by index.
''' </summary>
Public Class KBSDataStructure
    ''' <summary>
    ''' ReDim takes an upper bound, so iParameters - 1 = 129 gives 130 elements, indices 0 to 129.
    ''' Any index outside that range throws IndexOutOfRangeException in the accessors below.
    ''' </summary>
    Private Const iParameters As Integer = 130
    ''' <summary>
    ''' Values and flags are parallel arrays, so the same index addresses a parameter and its flag.
    ''' </summary>
    Private iaParametersArray() As Byte
    ''' <summary>
    ''' True means the parameter at that index may be written to the device.
    ''' </summary>
    Private iaParametersMask() As Boolean

    ''' <summary>
    ''' The index must be 0 to 129.
    ''' </summary>
    Public Function GetParameter(ByVal iIndex As Integer) As Byte
        Return iaParametersArray(iIndex)
    End Function
    ''' <summary>
    ''' There is no range check, and the mask is left as it is. The value must already be a Byte, 0
    ''' to 255. The result is 0 on every call and carries no status.
    ''' </summary>
    Public Function SetParameter(ByVal iIndex As Integer, ByVal bValue As Byte)
        iaParametersArray(iIndex) = bValue
        Return 0
    End Function
    ''' <summary>
    ''' The flag returned is the constructor default unless SetMask has changed it.
    ''' </summary>
    Public Function GetMask(ByVal iIndex As Integer) As Boolean
        Return iaParametersMask(iIndex)

    End Function
    ''' <summary>
    ''' This changes only the writable flag. The stored value at the same index stays as it is.
    ''' </summary>
    Public Function SetMask(ByVal iIndex As Integer, ByVal bValue As Boolean)
        iaParametersMask(iIndex) = bValue
        Return 0
    End Function

    ''' <summary>
    ''' Every one of the 130 indices is assigned here after the ReDim calls, so a new instance
    ''' always starts from this complete default set. The ReDim calls must come first because both
    ''' arrays are Nothing until then.
    ''' </summary>
    Public Sub New()
        ReDim iaParametersArray(iParameters - 1)
        ReDim iaParametersMask(iParameters - 1)
        ' 2 and 64 are the decimal forms of 0x02 and 0x40 named in the notes.
        iaParametersArray(0) = 2 'protocol byte (0x02)
        iaParametersMask(0) = True
        iaParametersArray(1) = 64 'topology byte (0x40)
        iaParametersMask(1) = True
        iaParametersArray(2) = 1 'batterytype byte
        iaParametersMask(2) = True
        iaParametersArray(3) = 0 'batterycut to low voltage cut off
        iaParametersMask(3) = True
        iaParametersArray(4) = 40 'number of cells
        iaParametersMask(4) = True
        iaParametersArray(5) = 200 'charge current
        iaParametersMask(5) = True
        iaParametersArray(6) = 1 'cell case material (0=alu, 1=plstc)
        iaParametersMask(6) = False
        iaParametersArray(7) = 1 'te (0=steel, 1=cu, other = CF. ) 
        iaParametersMask(7) = False
        iaParametersArray(8) = 0 'cell stacking 0 = axial 1=radial 
        iaParametersMask(8) = False
        ' 255 is the largest Byte value, so at Ah*10 the ceiling is 255 / 10 = 25.5 Ah.
        iaParametersArray(9) = 255 'rated cell capacity in Ah*10 (max 25.5 Ah)
        iaParametersMask(9) = False
        iaParametersArray(10) = 1 'number of cells in parallel
        iaParametersMask(10) = False
        ' In decivolt, 120 stands for 12.0 V.
        iaParametersArray(11) = 120 'charge voltage in decivolt: 120 -220: TB ZND CBB(-)
        iaParametersMask(11) = True
        iaParametersArray(12) = 5 'startup charge topping factor in %
        iaParametersMask(12) = True
        ' At 10*A, 5 stands for 0.5 A.
        iaParametersArray(13) = 5 'top off current 10*A = ampere to reduced current to 
        iaParametersMask(13) = False
        ' At Volt*10, 100 stands for 10.0 V.
        iaParametersArray(14) = 100 'nominal topping voltage in Volt*10
        iaParametersMask(14) = True
        iaParametersArray(15) = 100 'pass charge voltage for CBB = maximum voltage * 10 (main charge voltage, static)
        iaParametersMask(15) = True
        iaParametersArray(16) = 0 'Not Used
        iaParametersMask(16) = True
        iaParametersArray(17) = 20 'current to reduce charge capacity for pure cbb bypass charge control 
        iaParametersMask(17) = True
        iaParametersArray(18) = 3 'not used
        iaParametersMask(18) = False
        iaParametersArray(19) = 18 'nominal voltage in volt*10 
        iaParametersMask(19) = True
        iaParametersArray(20) = 60 'firsat voltage value in % capacity of charge for charge control with predictive shunt chg + cbb
        iaParametersMask(20) = True
        iaParametersArray(21) = 10 'second voltage value in % capacity of charge (10%) 
        iaParametersMask(21) = True
        iaParametersArray(22) = 0 'Not used (default 0)
        iaParametersMask(22) = False
        iaParametersArray(23) = 0 'Not used (default 0)
        iaParametersMask(23) = False
        iaParametersArray(24) = 8 'Number of parallel 
        iaParametersMask(24) = False
        iaParametersArray(25) = 0
        iaParametersMask(25) = False
        ' At 10*A, 100 stands for 10.0 A.
        iaParametersArray(26) = 100 'Battery Charge current  in 10*A
        iaParametersMask(26) = False
        iaParametersArray(27) = 0 'battery temperature measurement type 0=off 1=cells 2=ambient
        iaParametersMask(27) = False
        iaParametersArray(28) = 0 ' battery voltage type, zero: from string , 1: sum of cells
        iaParametersMask(28) = True
        iaParametersArray(29) = 0 '1=continuous canbus data stream for user
        iaParametersMask(29) = False
        iaParametersArray(30) = 3 'CBB type, 3=Hessen classic , 2= hessen slim
        iaParametersMask(30) = True
        ' At Amperes*10, 100 means 10.0 A. The mask stays False even though the value is loaded.
        iaParametersArray(31) = 100  'pass charge top off current (Amperes*10), standard = 100 not to be changed but loaded anyway
        iaParametersMask(31) = False
        iaParametersArray(32) = 100 'Pass charge top off voltage = top off voltage /10 (34.2 ==342) , standard not to be changed but loaded anyway
        iaParametersMask(32) = False
        iaParametersArray(33) = 100 'charge voltage in decivolt: 1200 -2200: TB Bypass(-)
        iaParametersMask(33) = True
        iaParametersArray(34) = 100 '24h overcharge disable time
        iaParametersMask(34) = True
        iaParametersArray(35) = 80 'charge current in 0,nn charge voltage start value= percent of charge current in % 
        iaParametersMask(35) = False
        iaParametersArray(36) = 60 'Factor for subtracting battery current -> 
        iaParametersMask(36) = False
        iaParametersArray(37) = 10 'to reduce current control criteria, Ampere, actually not used (reduced to zero)10=1A
        iaParametersMask(37) = False
        iaParametersArray(38) = 20 'Voltage in volt to compensate charge voltage, cable loss
        iaParametersMask(38) = True
        ' In nn.n V, 80 stands for 8.0 V.
        iaParametersArray(39) = 80 'Lower cell voltage where to inhibt shunt charging (nn.n V)
        iaParametersMask(39) = True
        iaParametersArray(40) = 100 'offset to detect high battery charge voltage compensation offset (voltage*100)
        iaParametersMask(40) = False
        ' Indices 41 through 60 are filled with 255, the largest Byte value, and kept not
        ' writable.
        iaParametersArray(41) = 255 'Not used
        iaParametersMask(41) = False
        iaParametersArray(42) = 255 'Not used
        iaParametersMask(42) = False
        iaParametersArray(43) = 255 'Not used
        iaParametersMask(43) = False
        iaParametersArray(44) = 255 'Not used
        iaParametersMask(44) = False
        iaParametersArray(45) = 255 'Not used
        iaParametersMask(45) = False
        iaParametersArray(46) = 255 'Not used
        iaParametersMask(46) = False
        iaParametersArray(47) = 255 'Not used
        iaParametersMask(47) = False
        iaParametersArray(48) = 255 'Not used
        iaParametersMask(48) = False
        iaParametersArray(49) = 255 'Not used
        iaParametersMask(49) = False
        iaParametersArray(50) = 255 'Not used
        iaParametersMask(50) = False
        iaParametersArray(51) = 255 'Not used
        iaParametersMask(51) = False
        iaParametersArray(52) = 255 'Not used
        iaParametersMask(52) = False
        iaParametersArray(53) = 255 'Not used
        iaParametersMask(53) = False
        iaParametersArray(54) = 255 'Not used
        iaParametersMask(54) = False
        iaParametersArray(55) = 255 'Not used
        iaParametersMask(55) = False
        iaParametersArray(56) = 255 'Not used
        iaParametersMask(56) = False
        iaParametersArray(57) = 255 'Not used
        iaParametersMask(57) = False
        iaParametersArray(58) = 255 'Not used
        iaParametersMask(58) = False
        iaParametersArray(59) = 255 'Not used
        iaParametersMask(59) = False
        iaParametersArray(60) = 255 'Not used
        iaParametersMask(60) = False
        iaParametersArray(61) = 0 'Shunt charge algorithm on SoC=0 , off=1 
        iaParametersMask(61) = True
        iaParametersArray(62) = 125 'Predictive shunt SoC 'capacity left to trigger shunt charging. Negative = fixed voltage -> 0x25=37V
        iaParametersMask(62) = True
        ' With the +100 offset, 110 means 10 °C, and the 100 at index 104 means 0 °C.
        iaParametersArray(63) = 110  'Cell overheat trip temperature (Celsius +100°)
        iaParametersMask(63) = True
        'KBS Calibration (hall sensor zero level, DAC output zero level, ADC input
        'zero levels) hw calibration , pass level only
        'start internal use and only write with code or calibration information
        iaParametersArray(64) = 75
        ' Indices 64 through 99 all keep the mask False, in line with the note above that they are
        ' written only with code or calibration information.
        iaParametersMask(64) = False
        iaParametersArray(65) = 66
        iaParametersMask(65) = False
        iaParametersArray(66) = 83
        iaParametersMask(66) = False
        iaParametersArray(67) = 52
        iaParametersMask(67) = False
        iaParametersArray(68) = 56
        iaParametersMask(68) = False
        iaParametersArray(69) = 48
        iaParametersMask(69) = False
        iaParametersArray(70) = 53
        iaParametersMask(70) = False
        iaParametersArray(71) = 49
        iaParametersMask(71) = False
        iaParametersArray(72) = 0
        iaParametersMask(72) = False
        iaParametersArray(73) = 50
        iaParametersMask(73) = False
        iaParametersArray(74) = 0
        iaParametersMask(74) = False
        iaParametersArray(75) = 48
        iaParametersMask(75) = False
        iaParametersArray(76) = 21
        iaParametersMask(76) = False
        iaParametersArray(77) = 1
        iaParametersMask(77) = False
        iaParametersArray(78) = 16
        iaParametersMask(78) = False
        iaParametersArray(79) = 48
        iaParametersMask(79) = False
        iaParametersArray(80) = 1
        iaParametersMask(80) = False
        iaParametersArray(81) = 0
        iaParametersMask(81) = False
        iaParametersArray(82) = 0
        iaParametersMask(82) = False
        iaParametersArray(83) = 1
        iaParametersMask(83) = False
        iaParametersArray(84) = 4
        iaParametersMask(84) = False
        iaParametersArray(85) = 0
        iaParametersMask(85) = False
        iaParametersArray(86) = 0
        iaParametersMask(86) = False
        iaParametersArray(87) = 110
        iaParametersMask(87) = False
        iaParametersArray(88) = 90
        iaParametersMask(88) = False
        iaParametersArray(89) = 100
        iaParametersMask(89) = False
        iaParametersArray(90) = 50
        iaParametersMask(90) = False
        iaParametersArray(91) = 50
        iaParametersMask(91) = False
        iaParametersArray(92) = 35
        iaParametersMask(92) = False
        iaParametersArray(93) = 0
        iaParametersMask(93) = False
        iaParametersArray(94) = 30
        iaParametersMask(94) = False
        iaParametersArray(95) = 216
        iaParametersMask(95) = False
        iaParametersArray(96) = 40
        iaParametersMask(96) = False
        iaParametersArray(97) = 126
        iaParametersMask(97) = False
        iaParametersArray(98) = 125
        iaParametersMask(98) = False
        iaParametersArray(99) = 126
        iaParametersMask(99) = False
        'hw calibration pass level only
        'end internal use No Edit
        iaParametersArray(100) = 100 'Not used
        iaParametersMask(100) = True    'Charge Terminate Current
        iaParametersArray(101) = 80 'Not used
        iaParametersMask(101) = False
        iaParametersArray(102) = 50 'Slope Voltage at LVM at L3 Mode (EDC Change control) DVm_corr
        iaParametersMask(102) = False
        iaParametersArray(103) = 120 'predictive shunt bypass current (Absorption time EDC termination)
        iaParametersMask(103) = False
        iaParametersArray(104) = 100 'Cell overheat shutdown Temperature Tsdn Celsius + 100°
        iaParametersMask(104) = False
        iaParametersArray(105) = 30 'Set current for predictive shunt bypass
        iaParametersMask(105) = False
        iaParametersArray(106) = 110 'Cell overheat re enable temperature (DOD Test)
        iaParametersMask(106) = False
        ' 72 is the 12 V case: 12 × 6 = 72.
        iaParametersArray(107) = 72 'Predictive shunt bypass voltage(L3 Mode) default = nominal voltage x 6 (12V,18V,24V,36V,48V values)
        iaParametersMask(107) = False
        ' Indices 108 through 129 follow the same pattern: 255 with the mask False.
        iaParametersArray(108) = 255
        iaParametersMask(108) = False
        iaParametersArray(109) = 255
        iaParametersMask(109) = False
        iaParametersArray(110) = 255
        iaParametersMask(110) = False
        iaParametersArray(111) = 255
        iaParametersMask(111) = False
        iaParametersArray(112) = 255
        iaParametersMask(112) = False
        iaParametersArray(113) = 255
        iaParametersMask(113) = False
        iaParametersArray(114) = 255
        iaParametersMask(114) = False
        iaParametersArray(115) = 255
        iaParametersMask(115) = False
        iaParametersArray(116) = 255
        iaParametersMask(116) = False
        iaParametersArray(117) = 255
        iaParametersMask(117) = False
        iaParametersArray(118) = 255
        iaParametersMask(118) = False
        iaParametersArray(119) = 255
        iaParametersMask(119) = False
        iaParametersArray(120) = 255
        iaParametersMask(120) = False
        iaParametersArray(121) = 255
        iaParametersMask(121) = False
        iaParametersArray(122) = 255
        iaParametersMask(122) = False
        iaParametersArray(123) = 255
        iaParametersMask(123) = False
        iaParametersArray(124) = 255
        iaParametersMask(124) = False
        iaParametersArray(125) = 255
        iaParametersMask(125) = False
        iaParametersArray(126) = 255
        iaParametersMask(126) = False
        iaParametersArray(127) = 255
        iaParametersMask(127) = False
        iaParametersArray(128) = 255
        iaParametersMask(128) = False
        iaParametersArray(129) = 255
        iaParametersMask(129) = False
    End Sub
End Class
'set operator to in configuration to do the checks, but in history frames the compares must be seen
' as >= x But <= y , so question is how its handled in the devices that record the data, also for the 
'visulalization these issues must be handled.
