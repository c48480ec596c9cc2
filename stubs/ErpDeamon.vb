' Stand-in for the ERP server's business object ErpDeamon.SQL: runs the SQL for real on MariaDB.
Namespace ErpDeamon
    Public Class SQL
        ' The ODBC connect string, less its DRIVER, as a MySqlConnector connection.
        Private Shared Function Open(ByVal Connect As String) As MySqlConnection
            Dim Odbc As New DbConnectionStringBuilder(True) With {.ConnectionString = Connect}
            Odbc.Remove("DRIVER")
            Dim Cnn As New MySqlConnection(Odbc.ConnectionString)
            Cnn.Open()
            Return Cnn
        End Function

        ' One Recordset for one result set, an array of them for several.
        Public Function GetSQL(ByVal Connect As String, ByVal QryStr As String, ByRef ErrNum As String) As Object
            Try
                Using Cnn = Open(Connect), Reader = New MySqlCommand(QryStr, Cnn).ExecuteReader()
                    Dim Sets As New List(Of ADODB.Recordset)
                    Do
                        Dim Table As New DataTable
                        Table.Load(Reader)
                        Sets.Add(New ADODB.Recordset(Table))
                    Loop Until Reader.IsClosed
                    If Sets.Count = 1 Then Return Sets(0)
                    Return Sets.ToArray()
                End Using
            Catch ex As MySqlException
                ErrNum = ex.Message
                Return Nothing
            End Try
        End Function

        ' All statements in one transaction: True when all ran, else rolled back and False.
        Public Function PUTSQL(ByVal Connect As String, ByVal ISql() As String, ByRef ErrNum As String) As Boolean
            Try
                Using Cnn = Open(Connect), Trans = Cnn.BeginTransaction()
                    For Each Statement In ISql
                        Call New MySqlCommand(Statement, Cnn, Trans).ExecuteNonQuery()
                    Next
                    Trans.Commit()
                End Using
                Return True
            Catch ex As MySqlException
                ErrNum = ex.Message
                Return False
            End Try
        End Function
    End Class
End Namespace
