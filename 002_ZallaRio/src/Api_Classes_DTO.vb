''' <summary>
''' Data shapes for an API that reports and accepts client and user records. List responses wrap a
''' status, message and count around a list of records, and the service response wraps a single
''' client. Posted and patched bodies carry fewer fields than the records sent back. Userdata keeps
''' its password out of serialized output through the ShouldSerialize naming pattern.
''' </summary>
Public Class ClientsResponse
    Public Property number As String
    Public Property status As String
    Public Property request As String
    Public Property msg As String
    Public Property count As Integer
    Public Property clients As List(Of ClientData)
End Class

''' <summary>
''' Each service appears as an Integer paired with a URL string; only this shape carries id and
''' logo64.
''' </summary>
Public Class ClientData
    Public Property id As Integer
    Public Property numeroCliente As String
    Public Property nombre As String
    Public Property nombreComercial As String
    Public Property rfc As String
    Public Property zona As String
    Public Property oficina As String
    Public Property certificados As Integer
    Public Property certificadosURL As String
    Public Property recompensas As Integer
    Public Property recompensasURL As String
    Public Property facturacion As Integer
    Public Property facturacionURL As String
    Public Property ordenesWeb As Integer
    Public Property ordenesWebURL As String
    Public Property reportes As Integer
    Public Property reportesURL As String
    Public Property logo64 As String
End Class

''' <summary>
''' Mirrors ClientData without id and logo64, so a posted body has no way to supply them.
''' </summary>
Public Class Client_PostData
    Public Property numeroCliente As String
    Public Property nombre As String
    Public Property nombreComercial As String
    Public Property rfc As String
    Public Property zona As String
    Public Property oficina As String
    Public Property certificados As Integer
    Public Property certificadosURL As String
    Public Property recompensas As Integer
    Public Property recompensasURL As String
    Public Property facturacion As Integer
    Public Property facturacionURL As String
    Public Property ordenesWeb As Integer
    Public Property ordenesWebURL As String
    Public Property reportes As Integer
    Public Property reportesURL As String
End Class

Public Class Userdata

    ''' <summary>
    ''' Integer fields start at -5 rather than 0, so a field missing from deserialized input can be
    ''' told apart from an explicit 0.
    ''' </summary>
    Public Property userId As Integer = -5
    Public Property username As String = Nothing
    Public Property password As String = Nothing
    Public Property name As String = Nothing
    Public Property email As String = Nothing
    Public Property role As String = Nothing
    Public Property roleId As Integer = -5
    Public Property cliente_cve As String = Nothing
    Public Property status As Integer = -5
    ''' <summary>
    ''' Assigning Nothing to a DateTime in Visual Basic gives DateTime.MinValue, not a null, so an
    ''' unset lastAccess still serializes as a date.
    ''' </summary>
    Public Property lastAccess As DateTime = Nothing
    Public Property lastIpaddr As String = Nothing
    Public Property onlyTodayData As Integer = -5
    Public Property useMinutesRange As Integer = -5
    Public Property minutesRange As Integer = -5
    Public Property apiUsers As Integer = -5
    Public Property apiGroupId As Integer = -5

    ''' <summary>
    ''' The password is read from a request's body and never written to a response.
    ''' </summary>
    Public Function ShouldSerializepassword() As Boolean
        ' The serializer matches this method to the property by name, so renaming either one drops
        ' the suppression.
        Return False
    End Function

End Class

Public Class ServicesResponse
    Public Property status As String
    Public Property msg As String
    ''' <summary>
    ''' The member name, as spelled here, becomes the serialized key that callers read.
    ''' </summary>
    Public Property sucess As Boolean
    Public Property data As ClientData
End Class

Public Class UsersResponse
    Public Property status As String
    Public Property request As String
    Public Property msg As String
    Public Property username As String
    Public Property count As Integer
    Public Property users As List(Of Userdata)
End Class

Public Class UsersResponseIos
    Public Property status As String
    Public Property request As String
    Public Property msg As String
    Public Property username As String
    Public Property count As Integer
    Public Property users As List(Of UserdataIos)
End Class

''' <summary>
''' Lacks password and the range and api fields, and has no -5 defaults, so unset integers here are
''' 0.
''' </summary>
Public Class UserdataIos
    Public Property userId As Integer
    Public Property username As String
    Public Property name As String
    Public Property email As String
    Public Property role As String
    Public Property roleId As Integer
    Public Property cliente_cve As String
    Public Property status As Integer
    Public Property lastAccess As DateTime
    Public Property lastIpaddr As String
End Class

''' <summary>
''' Only these four fields can be supplied in this body, and unlike UserdataIos it carries a
''' password.
''' </summary>
Public Class User_PatchDataIos
    Public Property cliente_cve As String
    Public Property email As String
    Public Property password As String
    Public Property name As String
End Class
