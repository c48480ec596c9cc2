''' <summary>
''' Sends SQL queries and statement batches to a remote component reached through an RDS DataSpace
''' proxy over HTTPS, and returns its recordsets or a success flag. Callers set Server and Cnnt
''' first. Each call builds a fresh proxy on the Server host and passes Cnnt with a password clause
''' appended. Errors come back through the shared ErrNum field, which each call clears and the
''' remote call may fill. APP_VER instead queries a fixed version database on UpdateServer through
''' the same proxy host.
''' </summary>
Public Class OracleTrans
    Public TransComponent As Object
    Public DS As RDS.DataSpace = New RDS.DataSpaceClass
    ''' <summary>
    ''' Check this after every call: on an exception the functions return Nothing or False and this
    ''' holds a message.
    ''' </summary>
    Public ErrNum As String
    Private MysqlConnect, mvarServer As String
    Private mvarUpdateServer As String

    Public Property UpdateServer() As String
        Get
            UpdateServer = mvarUpdateServer
        End Get
        Set(ByVal Value As String)
            mvarUpdateServer = Value
        End Set
    End Property

    Public Property Server() As String
        Get
            Server = mvarServer
        End Get
        Set(ByVal Value As String)
            mvarServer = Value
        End Set
    End Property

    Public Property Cnnt() As String
        Get
            ' The password clause is appended with no separator, so this value must end with a
            ' semicolon.
            Cnnt = MysqlConnect
        End Get
        Set(ByVal Value As String)
            MysqlConnect = Value
        End Set
    End Property

    Public Function GetSQL(ByVal QryStr As String, Optional ByVal TimeOut As Long = 600) As ADODB.Recordset
        Try
            ErrNum = ""
            ' TimeOut is in seconds, while InternetTimeout takes milliseconds, so the default of
            ' 600 becomes 600000.
            DS.InternetTimeout = TimeOut * 1000
            ' A new proxy is created on every call and replaces the one stored earlier.
            TransComponent = DS.CreateObject("ErpDeamon.SQL", "https://" & mvarServer)
            GetSQL = TransComponent.GetSQL(MysqlConnect & "pwd = YOUR_PASSWORD;", QryStr, ErrNum)
        Catch ex As Exception
            ErrNum = "Server Request TimeOut Error!"
        End Try
    End Function

    Public Function GetSQLA(ByVal QryStr As String, Optional ByVal TimeOut As Long = 600) As ADODB.Recordset()
        Try
            ErrNum = ""
            DS.InternetTimeout = TimeOut * 1000
            TransComponent = DS.CreateObject("ErpDeamon.SQL", "https://" & mvarServer)
            ' The late-bound result is cast to a recordset array on assignment; a failed cast is
            ' caught like any other exception.
            GetSQLA = TransComponent.GetSQL(MysqlConnect & "pwd = YOUR_PASSWORD;", QryStr, ErrNum)
        Catch ex As Exception
            ErrNum = "Server Request TimeOut Error!"
        End Try
    End Function

    Public Function DB_TmpRS(ByVal QryStr As String, Optional ByVal TimeOut As Long = 600) As ADODB.Recordset
        Try
            ErrNum = ""
            DS.InternetTimeout = TimeOut * 1000
            TransComponent = DS.CreateObject("ErpDeamon.SQL", "https://" & mvarServer)
            DB_TmpRS = TransComponent.GetSQL(MysqlConnect & "pwd = YOUR_PASSWORD;", QryStr, ErrNum)
        Catch ex As Exception
            ErrNum = "Server Request TimeOut Error!"
        End Try
    End Function

    Public Function DB_LocalRS(ByVal QryStr As String, Optional ByVal TimeOut As Long = 600) As Object
        Try
            ErrNum = ""
            DS.InternetTimeout = TimeOut * 1000
            TransComponent = DS.CreateObject("ErpDeamon.SQL", "https://" & mvarServer)
            DB_LocalRS = TransComponent.GetSQL(MysqlConnect & "pwd = YOUR_PASSWORD;", QryStr, ErrNum)
        Catch ex As Exception
            ErrNum = "Server Request TimeOut Error!"
        End Try
    End Function

    Public Function DB_PUT(ByVal ISql() As String, Optional ByVal TimeOut As Long = 600) As Boolean
        Try
            ErrNum = ""
            DS.InternetTimeout = TimeOut * 1000
            TransComponent = DS.CreateObject("ErpDeamon.SQL", "https://" & mvarServer)
            ' The whole statement array goes in one request, and the remote Boolean becomes the
            ' result.
            DB_PUT = TransComponent.PUTSQL(MysqlConnect & "pwd = YOUR_PASSWORD;", ISql, ErrNum)
        Catch ex As Exception
            ErrNum = "Server Request TimeOut Error!"
        End Try
    End Function

    Public Function APP_VER(ByVal QryStr As String, Optional ByVal TimeOut As Long = 600) As ADODB.Recordset
        Try
            ErrNum = ""
            ' An empty UpdateServer falls back to a fixed host, and the fallback is stored for
            ' later calls.
            If mvarUpdateServer = "" Then
                mvarUpdateServer = "updatedb.example"
            End If
            ' This local shadows the field, so APP_VER ignores Cnnt.
            Dim MysqlConnect As String = "DRIVER={MySQL ODBC 3.51 Driver};SERVER=" & mvarUpdateServer & ";DATABASE=sperp;charset=euckr;UID=sperp;PWD=YOUR_UPDATE_DB_PASSWORD"


            DS.InternetTimeout = TimeOut * 1000
            TransComponent = DS.CreateObject("ErpDeamon.SQL", "https://" & mvarServer)
            APP_VER = TransComponent.GetSQL(MysqlConnect, QryStr, ErrNum)
            ' Only this method releases the proxy after its call.
            TransComponent = Nothing
        Catch ex As Exception
            ' Every exception gets this same message, whether or not it was a timeout.
            ErrNum = "Server Request TimeOut Error!"
        End Try
    End Function
End Class
