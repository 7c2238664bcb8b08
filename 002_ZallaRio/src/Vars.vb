Public Module VarsSubsFunc

    ''' <summary>
    ''' Drive root of the system folder, so on a C: system this is "C:\SybeDex\". Mono has no system
    ''' folder (its SystemDirectory is empty), so there it is the file-system root.
    ''' </summary>
    Public mPathDocs As String = If(Environment.SystemDirectory = "", "/", System.IO.Path.GetPathRoot(Environment.SystemDirectory)) & "SybeDex\"

    ''' <summary>
    ''' Initializers run in declaration order. Each path must stay below the ones it concatenates,
    ''' or it picks up an empty value.
    ''' </summary>
    Public mPathDocsPdv As String = mPathDocs & "WebApi_Svc\"

    ''' <summary>
    ''' The API folder the admin tool works on; it starts as mPathDocsPdv.
    ''' </summary>
    Public mPathWEBAPI As String = mPathDocsPdv

    ''' <summary>
    ''' Resolves to the same folder as mPathDocsPdv &amp; "Cfg\", though it is built from mPathDocs.
    ''' </summary>
    Public mPathCfgFile As String = mPathDocs & "WebApi_Svc\Cfg\cfg.json"

    Public mPathLogos As String = mPathDocsPdv & "Data\Logos\"

    Public mStrSQLiteDataDBFile As String = mPathDocsPdv & "Data\PdvData.db"

    Public mStrSQLiteDataDBConnString As String = "Data Source=" & mStrSQLiteDataDBFile & ";Version=3;New=False;Compress=True;"

    Public mStrJWTParametersFile As String = mPathDocsPdv & "Cfg\JWT_Parameters.json"

    Public JWT_Paratemers_Data As New JWT_Data

    Public mStrAPIUser As String = "admin"

    Public mStrAPIPasswd As String = ""

    Public mBolDebug As Boolean = False

    Public mStrSQLBDPolName As String = "BDPol"

    Public mStrSQLBDSvcName As String = "BDSvc"

    Public mStrSQLPolServer As String

    Public mStrSQLSvcServer As String

    Public mStrBDPolConn As String

    Public mStrBDSvcConn As String

    Public mPathMVCFiles As String

    Public mDllStatus As String = String.Empty

    Public mDllMsg As String = String.Empty

    Public mIp As String

    Public mGC As String

    Public mStrPdvSvrSQL As String

    Public strSQLQuery As String

    Public mStrGUID As String

    Public mStrUri As String

    Public mStrUserid As String

    Public mStrUsername As String

    Public mMethod As String

    Public mBolErr As Boolean

    Public mStr7zMsg As String

    Public mStr7zMsgError As String

    Public mExitCode As Integer

End Module
