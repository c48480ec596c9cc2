' Stand-in for RDS.DataSpace (Windows COM, Remote Data Service): there is no COM here, so
' CreateObject makes, in this process, the class whose full name is the ProgID.
Namespace RDS
    Public Interface DataSpace
        Property InternetTimeout() As Integer
        Function CreateObject(ByVal ProgID As String, ByVal Connection As String) As Object
    End Interface

    Public Class DataSpaceClass
        Implements DataSpace

        Public Property InternetTimeout() As Integer Implements DataSpace.InternetTimeout

        Public Function CreateObject(ByVal ProgID As String, ByVal Connection As String) As Object Implements DataSpace.CreateObject
            For Each Asm In AppDomain.CurrentDomain.GetAssemblies()
                Dim Found = Asm.GetType(ProgID)
                If Found IsNot Nothing Then Return Activator.CreateInstance(Found)
            Next
            Throw New ArgumentException("Cannot create object " & ProgID & " on " & Connection)
        End Function
    End Class
End Namespace
