' Runs the SQL query given as the argument on the local ERP database and prints its rows.
Module Program
    Sub Main(ByVal Args() As String)
        Dim Trans As New ERPCNN.OracleTrans
        Trans.Server = "localhost"
        Trans.Cnnt = "DRIVER={MySQL ODBC 3.51 Driver};SERVER=localhost;DATABASE=erp;UID=erp;"
        Dim Rs As ADODB.Recordset = Trans.GetSQL(Args(0))
        If Trans.ErrNum <> "" Then
            Console.WriteLine(Trans.ErrNum)
            Environment.ExitCode = 1
            Return
        End If
        Do Until Rs.EOF
            Dim Row As New List(Of String)
            For I = 0 To Rs.Fields.Count - 1
                Row.Add(Rs.Fields(I).Value.ToString())
            Next
            Console.WriteLine(String.Join(vbTab, Row))
            Rs.MoveNext()
        Loop
    End Sub
End Module
