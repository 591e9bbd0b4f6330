' Carries the state of a software license: codes, demo dates, a startup count and virtual devices.
' Most properties only store their value, but assigning serial also decodes part of it into type,
' full, demoPeriod and hardwareCheckType, overwriting those when the serial is valid. Set those
' four directly only after serial.
Imports System
Imports System.Runtime.Serialization
<Serializable()> Public Class License
    Private _serial As String = ""
    Private _type As LicenseTypeE
    Private _full As LicenseFullE
    Private _demoPeriod As LicenseDemoPeriod
    Private _demoLastStartDate As Date = Nothing
    Private _demoEndDate As Date = Nothing
    Private _server_date As Date = Nothing
    Private _hardwareCheckType As HardwareCheckTypeE
    Private _time As String = Nothing
    Private _activationCode As String = ""
    Private _installationCode As String = ""
    Private _encripted As String = ""
    Private _virtualDevices As List(Of String)
    Private _startupCounter As Integer = 0
    ''' <summary>
    ''' Captured when the instance is created, so a new license reports its construction time until
    ''' a caller replaces it.
    ''' </summary>
    Private _lastCheckDate As Date = Date.Now

    Public Sub New()
    End Sub 'New

    ''' <summary>
    ''' Runs only when the stripped serial has exactly 16 characters; otherwise it returns and
    ''' leaves the decoded properties as they were.
    ''' </summary>
    Private Sub readLicenseInformationFromSerial()
        If (_serial Is Nothing Or _serial.Length <> 16) Then
            Return
        End If
        ' Zero-based characters 3 to 5 form the encoded block; the rest of the serial is not read
        ' here.
        Dim hex_serial As String = _serial.Substring(3, 3)
        Dim tmp, ftmp, demoTmp, hardwareTypeCheckTmp, ttmp As Integer
        Dim int_serial As Long = Utils.base36ToDec(hex_serial)

        ' A result of -1 is taken as a failed conversion, so nothing is decoded.
        If (int_serial = -1) Then
            Return
        End If
        ' Fields are peeled off from the top: shift by 12, then bit 11, bits 8 to 10 and bits 6 to
        ' 7, subtracting each part before the next shift. For 6977: 6977>>12 is 1, leaving 2881;
        ' 2881>>11 is 1, leaving 833; 833>>8 is 3, leaving 65; 65>>6 is 1, leaving 1. That gives
        ' MULTI_USER, FULL, MONTH_1 and PC.
        ttmp = int_serial >> 12
        ' Casting to an Enum does not check the range, so numbers with no declared member are
        ' stored unchanged.
        type = CType(ttmp, LicenseTypeE)
        int_serial = int_serial - (ttmp << 12)
        '-- check if is full version
        ftmp = int_serial >> 11
        full = CType(ftmp, LicenseFullE)
        int_serial = int_serial - (ftmp << 11)
        '-- check demo period
        demoTmp = int_serial >> 8
        demoPeriod = CType(demoTmp, LicenseDemoPeriod)
        int_serial = int_serial - (demoTmp << 8)
        '-- check hardwareCheckType
        hardwareTypeCheckTmp = int_serial >> 6
        hardwareCheckType = CType(hardwareTypeCheckTmp, HardwareCheckTypeE)
        int_serial = int_serial - (hardwareTypeCheckTmp << 6)
        '-- check type
        tmp = int_serial
        ' The low six bits are written to type again, replacing the value from the top bits, so
        ' this assignment decides the stored type.
        type = CType(tmp, LicenseTypeE)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    End Sub 'New

    ''' <summary>
    ''' Exposed as text over an integer field: reading converts the count to a string. Assigning
    ''' text that cannot be converted to a number throws an InvalidCastException.
    ''' </summary>
    Public Property startupCoutner() As String
        Get
            Return _startupCounter
        End Get
        Set(ByVal Value As String)
            _startupCounter = CType(Value, Integer)
        End Set
    End Property

   
    Public Property virtualDevices() As List(Of String)
        Get
            Return _virtualDevices
        End Get
        Set(ByVal Value As List(Of String))
            _virtualDevices = Value
        End Set
    End Property

    Public Property full() As LicenseFullE
        Get
            Return _full
        End Get
        Set(ByVal Value As LicenseFullE)
            _full = Value
        End Set
    End Property

    Public Property demoEndDate() As Date
        Get
            Return _demoEndDate
        End Get
        Set(ByVal Value As Date)
            _demoEndDate = Value
        End Set
    End Property

    Public Property demoLastStartDate() As Date
        Get
            Return _demoLastStartDate
        End Get
        Set(ByVal Value As Date)
            _demoLastStartDate = Value
        End Set
    End Property

    Public Property type() As LicenseTypeE
        Get
            Return _type
        End Get
        Set(ByVal Value As LicenseTypeE)
            _type = Value
        End Set
    End Property

    Public Property demoPeriod() As LicenseDemoPeriod
        Get
            Return _demoPeriod
        End Get
        Set(ByVal Value As LicenseDemoPeriod)
            _demoPeriod = Value
        End Set
    End Property

    Public Property hardwareCheckType() As HardwareCheckTypeE
        Get
            Return _hardwareCheckType
        End Get
        Set(ByVal Value As HardwareCheckTypeE)
            _hardwareCheckType = Value
        End Set
    End Property

    Public Enum HardwareCheckTypeE
        NONE = 0
        PC = 1
        USB = 2
    End Enum

    Public Enum LicenseTypeE
        SINGLE_USER = 0
        MULTI_USER = 1
    End Enum

    Public Enum LicenseFullE
        DEMO = 0
        FULL = 1
    End Enum

    Public Enum LicenseDemoPeriod
        UNLIMITED = 0
        SERVER_DATE = 1
        DAYS_15 = 2
        MONTH_1 = 3
        MONTH_3 = 4
        MONTH_6 = 5
        MONTH_12 = 6
    End Enum

    

    Public Property serial() As String
        Get
            Return _serial
        End Get
        Set(ByVal Value As String)
            ' Dashes are removed before storing, so a grouped serial passes the decoder's
            ' 16-character check if 16 characters remain.
            _serial = Value.Replace("-", "")
            readLicenseInformationFromSerial()
        End Set
    End Property

    Public Property time() As String
        Get
            Return _time
        End Get
        Set(ByVal Value As String)
            _time = Value
        End Set
    End Property

    Public Property activationCode() As String
        Get
            Return _activationCode
        End Get
        Set(ByVal Value As String)
            _activationCode = Value
        End Set
    End Property

   
    Public Property encripted() As String
        Get
            Return _encripted
        End Get
        Set(ByVal Value As String)
            _encripted = Value
        End Set
    End Property

    Public Property lastCheckDate() As Date
        Get
            Return _lastCheckDate
        End Get
        Set(ByVal Value As Date)
            _lastCheckDate = Value
        End Set
    End Property

    Public Property installationCode() As String
        Get
            Return _installationCode
        End Get
        Set(ByVal Value As String)
            _installationCode = Value
        End Set
    End Property

    Public Property server_date() As Date
        Get
            Return _server_date
        End Get
        Set(ByVal Value As Date)
            _server_date = Value
        End Set
    End Property

    
End Class
