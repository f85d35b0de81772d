''' <summary>
''' Holds fixed maximum battery current limits as Byte constants, one per variant.
''' </summary>
Module ModelYearParameters
    Public Const KIDS10_15_MaxBatteryCurrent As Byte = 100
    Public Const KIDS10_16_MaxBatteryCurrent As Byte = 100
    Public Const KIDS12_16V1_MaxBatteryCurrent As Byte = 30

End Module
