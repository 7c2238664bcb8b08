''' <summary>
''' Plain settings holder with no logic. Roles has no initializer, so it is Nothing until assigned,
''' and an unset LastRun is Date.MinValue.
''' </summary>
Public Class CfgData
    ''' <summary>
    ''' INI file path
    ''' </summary>
    ''' <returns></returns>
    Public Property Path As String
    ''' <summary>
    ''' Local database file name
    ''' </summary>
    ''' <returns></returns>
    Public Property DBFile As String
    ''' <summary>
    ''' Connection pasword
    ''' </summary>
    ''' <returns></returns>
    Public Property Password As String
    ''' <summary>
    ''' Roles lists
    ''' </summary>
    ''' <returns></returns>
    Public Property Roles As List(Of String)
    ''' <summary>
    ''' Last data update date time
    ''' </summary>
    ''' <returns></returns>
    Public Property LastRun As Date
    ''' <summary>
    ''' Last security user
    ''' </summary>
    ''' <returns></returns>
    Public Property LastUser As String
End Class
