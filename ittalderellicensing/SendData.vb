' Serializable bundle of user, network and hardware details, mostly public fields with no checks.
' The installation and license codes are the exceptions: their setters remove dashes, so the
' stored codes hold the undashed form.
Imports System
<Serializable()> Public Class SendData
    Public user_name, user_surename, company, e_mail, mac_address, ip_lan As String
    Public host_name, domain, logged_user_name, netbios_name, mb_id, cpu_id As String
    Private _installation_code, _license_code As String
    Public Property installation_code() As String
        Get
            Return _installation_code
        End Get
        Set(ByVal Value As String)
            _installation_code = Value.Replace("-", "")
        End Set
    End Property
    Public Property license_code() As String
        Get
            Return _license_code
        End Get
        Set(ByVal Value As String)
            _license_code = Value.Replace("-", "")
        End Set
    End Property
    Public cpu_name, volume_id, usb_id As String
    ''' <summary>
    ''' Nothing until a caller assigns a list.
    ''' </summary>
    Public usb_codes As List(Of String)
    Public screen_resolution, os_name, virtual_machine_type As String
End Class
