Option Compare Text

Imports System.IO.Ports
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region " ====================================== DECLARACION DE VARIABLES ==================================="

#Region "Constants are used in the whole program"

    Private LIVEPAR_VBAT As Integer
    Private Const LIVEPAR_SCALE As Integer = 4

    'Usado para detectar el puerto de comunicaciones
    Private Const VENDORIDPROLIFIC As String = "VID_067B" 'Identifica dispositivos USB-SERIAL Prolific
    ''' <summary>
    ''' Option Compare Text makes the string comparisons in this file ignore case, so a lowercase
    ''' "vid_0403" matches these constants too.
    ''' </summary>
    Private Const VENDORIDFTDI As String = "VID_0403"     'Identifica dispositivos USB-SERIAL FTDI

    Private iModeloDetectado As Integer = 0          'Modelo detectado en los dispositivos cuando se realizan la apertura del puerto
    Private iModeloDetectadoLectura As Integer = 0   'Modelo detectado cuando se realiza la lectura de memoria
    Private iModeloDetectadoEscritura As Integer = 0  'Modelo detectado cuando se realiza la escritura de memoria

    'Constantes de los distintos modelos Kidsxx
    Public Const KIDS10ID As Char = "5"c                'numeracion compatible para Kids08,10
    ''' <summary>
    ''' These are the characters '5' and '7', not the byte values 5 and 7; in ASCII the character
    ''' '5' is byte 53, so compare them with received characters.
    ''' </summary>
    Public Const KIDS12ID As Char = "7"c                'numeracion compatible para Kids12

    'Declaración de constantes
    Private Const iParameters As Integer = 130      'Número total de parámetros del controlador
    ''' <summary>
    ''' The bound is the highest index, so this holds 130 bytes, indexed 0 to 129.
    ''' </summary>
    Private iParametersArray(iParameters - 1) As Byte      'Matriz con el total de los parámetros del controlador
    Private iPointer As Integer                     'puntero para posicionar la direccion
    Private iPointerIndex As Integer                'puntero para posicionar el indice
    Private iCounter As Integer                     'contador para rrecorrer todos los elementos de la matriz

    'Maximos y minimos de los parámetros de salida

    Private Const PARMaxMotorCurrentMax As Integer = 100
    ''' <summary>
    ''' Each limit pair must fit in a Byte, because the parameter fields below are Byte: current 20
    ''' to 100, ramp 10 to 50, speed 30 to 100, regeneration 0 to 20.
    ''' </summary>
    Private Const PARMaxMotorCurrentMin As Integer = 20

    Private Const PARMaxThrottleRateMax As Integer = 50
    Private Const PARMaxThrottleRateMin As Integer = 10

    Private Const PARMaxMotorSpeedMax As Integer = 100
    Private Const PARMaxMotorSpeedMin As Integer = 30

    Private Const PARRegenMax As Integer = 20
    Private Const PARRegenMin As Integer = 0

#End Region

#Region "Declaraciones de variables"

    'Declaración de variables
    Private _bTimeOut As Boolean = False
    ''' <summary>
    ''' Elapsed runs on a thread-pool thread unless SynchronizingObject is set, so its handler must
    ''' not touch controls directly.
    ''' </summary>
    Private TimeOutTimer As Timers.Timer

    'Constantes para las opciones de vehículos
    Private Const selKIDS10 As Integer = 1
    Private Const selKIDS12 As Integer = 2

    Private Const DelayTime As Integer = 50
    Private Const TimerWait As Integer = 1500  'Tiempo de espera del SerialPort

    ''' <summary>
    ''' Only 0 means success, and every code must keep its own number so a result can be told apart
    ''' from the others.
    ''' </summary>
    Private Const COMPortOk As Integer = 0
    Private Const COMPortCaseElse As Integer = 1
    Private Const COMPortWriteError As Integer = 2
    Private Const COMPortReadError As Integer = 3
    Private Const COMPortOpenError As Integer = 4
    Private Const COMPortInvalid As Integer = 5
    Private Const COMPortCheckSumError As Integer = 6
    Private Const COMPortInvalidController As Integer = 7
    Private Const COMPortError As Integer = 8
    Private Const COMPortTimeOut As Integer = 9
    Private Const COMPortControllerNotFound As Integer = 10
    Private Const COMPortSerialNotFound As Integer = 11
    Private Const COMPortModelMismatch As Integer = 12

    Private optOpciones As Options                  'Objeto para acceder a las opciones de configuración
    ''' <summary>
    ''' Field initializers run before the constructor body, so this port exists before
    ''' InitializeComponent. It keeps SerialPort defaults (COM1, 9600 baud) until it is configured.
    ''' </summary>
    Private spSerialPort As New SerialPort()        'Declara el objeto Serial Port
    Private iSelectedPort As Integer                'Variable que almacena el numero del puerto seleccionado

    Private KBSReadStruct As New KBSDataStructure   'Objeto que lee el fichero de configuracion kids
    Private KBSWriteStruct As New KBSDataStructure  'Objeto que escribe un fichero de configuración kids

    ''' <summary>
    ''' With VB's default overflow checking, assigning an Integer above 255 or below 0 to these Byte
    ''' fields raises OverflowException rather than wrapping.
    ''' </summary>
    Private PARMaxMotorCurrent As Byte
    Private PARRegen As Byte
    Private PARMaxThrottleRate As Byte
    Private PARMaxMotorSpeed As Byte
    Private PARMaxBatteryCurrent As Byte

    Private PARMaxMotorCurrentNew As Byte
    Private PARRegenNew As Byte
    Private PARMaxThrottleRateNew As Byte
    Private PARMaxMotorSpeedNew As Byte

#End Region

#End Region

    ''' <summary>
    ''' InitializeComponent builds every control declared below, so no code may use them before this
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MMTLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents WebLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MAP3Label As System.Windows.Forms.Label
    Friend WithEvents MAP2Label As System.Windows.Forms.Label
    Friend WithEvents MAP1Label As System.Windows.Forms.Label
    Friend WithEvents SaveLabel As System.Windows.Forms.Label
    Friend WithEvents OpenLabel As System.Windows.Forms.Label
    Friend WithEvents DownLoadLabel As System.Windows.Forms.Label
    Friend WithEvents UploadLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MemoriaInternaGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RegenValueLabel As System.Windows.Forms.Label
    Friend WithEvents SpeedValueLabel As System.Windows.Forms.Label
    Friend WithEvents RampValueLabel As System.Windows.Forms.Label
    Friend WithEvents PowerValueLabel As System.Windows.Forms.Label
    Friend WithEvents RegeneracionLabel As System.Windows.Forms.Label
    Friend WithEvents VelocidadLabel As System.Windows.Forms.Label
    Friend WithEvents EmbragueLabel As System.Windows.Forms.Label
    Friend WithEvents PowerLabel As System.Windows.Forms.Label
    Friend WithEvents RegeneracionTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents VelocidadTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents EmbragueTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents PowerTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents HelpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ParametrosNuevosGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NewRegenValueLabel As System.Windows.Forms.Label
    Friend WithEvents RegeneracionNuevaLabel As System.Windows.Forms.Label
    Friend WithEvents NewSpeedValueLabel As System.Windows.Forms.Label
    Friend WithEvents VelocidadNuevaLabel As System.Windows.Forms.Label
    Friend WithEvents NewRampValueLabel As System.Windows.Forms.Label
    Friend WithEvents EmbragueNuevoLabel As System.Windows.Forms.Label
    Friend WithEvents NewPowerValueLabel As System.Windows.Forms.Label
    Friend WithEvents PotenciaNuevaLabel As System.Windows.Forms.Label
    Friend WithEvents RegeneracionNuevaTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents VelocidadNuevaTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents EmbragueNuevoTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents PotenciaNuevaTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents EnglishLabel As System.Windows.Forms.Label
    Friend WithEvents SpanishLabel As System.Windows.Forms.Label
    Friend WithEvents VbatLabel As System.Windows.Forms.Label
    Friend WithEvents ModelLabel As System.Windows.Forms.Label

End Class
