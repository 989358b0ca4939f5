' Stand-in for ADODB (COM, which Mono lacks): a recordset over the rows a query returned.
Namespace ADODB

    Public Class Recordset
        Private ReadOnly _Rows As DataTable
        Private _Position As Integer = 0

        Public Sub New(ByVal Rows As DataTable)
            _Rows = Rows
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return _Position >= _Rows.Rows.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return _Rows.Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            _Position += 1
        End Sub

        ''' <summary>The current row's field; names are taken without regard to case.</summary>
        Public ReadOnly Property Fields(ByVal sName As String) As Field
            Get
                Return New Field(_Rows.Rows(_Position)(sName))
            End Get
        End Property
    End Class

    Public Class Field
        Public ReadOnly Value As Object

        Public Sub New(ByVal oValue As Object)
            Value = oValue
        End Sub
    End Class

End Namespace
