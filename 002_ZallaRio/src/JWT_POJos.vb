''' <summary>
''' Plain property bags that carry JWT signing settings (secret, issuer, audience, lifetime in
''' minutes) together with database settings, with no logic of their own.
''' </summary>
Public Class JWT_Data_P

    Public Property JWT_SQL_SERVER As String

    Public Property JWT_SQLITE_PASSWORD As String

    Public Property JWT_SECRET_KEY As String

    Public Property JWT_ISSUER_TOKEN As String

    Public Property JWT_AUDIENCE_TOKEN As String

    Public Property JWT_EXPIRE_MINUTES As Integer

End Class

''' <summary>
''' Splits the single SQL server into separate pol and svc servers, adds a license and a web API
''' URI, and VarsSubsFunc holds one shared instance of it.
''' </summary>
Public Class JWT_Data

    Public Property JWT_SQLPOL_SERVER As String

    Public Property JWT_SQL_LICENSE As String

    Public Property JWT_SQLITE_PASSWORD As String

    Public Property JWT_SECRET_KEY As String

    Public Property JWT_ISSUER_TOKEN As String

    Public Property JWT_AUDIENCE_TOKEN As String

    Public Property JWT_EXPIRE_MINUTES As Integer

    Public Property JWT_SQLSVC_SERVER As String

    Public Property JWT_WEBAPI_SERVER_URI As String

End Class
