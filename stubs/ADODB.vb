' Stand-in for ADODB.Recordset (Windows COM, ADO): one result set, read forward.
Namespace ADODB
    ''' <summary>
    ''' Serves the rows of one loaded DataTable forward, with Position as the current row and Fields
    ''' reading that row; unlike ADO, MoveNext past the end raises no error.
    ''' </summary>
    Public Class Recordset
        Friend ReadOnly Table As DataTable
        Friend Position As Integer
        Public ReadOnly Fields As Fields

        Public Sub New(ByVal Table As DataTable)
            Me.Table = Table
            Fields = New Fields(Me)
        End Sub

        Public ReadOnly Property EOF() As Boolean
            Get
                Return Position >= Table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount() As Integer
            Get
                Return Table.Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            Position += 1
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly Owner As Recordset

        Friend Sub New(ByVal Owner As Recordset)
            Me.Owner = Owner
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Owner.Table.Columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return New Field(Owner.Table.Rows(Owner.Position)(Index))
            End Get
        End Property
    End Class

    Public Class Field
        Public ReadOnly Value As Object

        Friend Sub New(ByVal Value As Object)
            Me.Value = Value
        End Sub
    End Class
End Namespace
