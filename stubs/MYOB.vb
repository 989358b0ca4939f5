' Stand-in for the host program's MYOB connection and customer cards (USDBTransfer). MYOB and its
' ODBC driver can't be had: the cards are kept in PostgreSQL (myob.sql) and reached through Npgsql.
Imports Npgsql

Namespace USDBTransfer.Common

    Public Class clsMYOBConnection
        ''' <summary>From the MYOB_CONNECTION environment variable, else the local database of myob.sql.</summary>
        Public ConnectionString As String = If(Environment.GetEnvironmentVariable("MYOB_CONNECTION"),
                                               "Host=localhost;Username=myob;Password=myob;Database=myob")

        Friend Function Open() As NpgsqlConnection
            Dim conn As New NpgsqlConnection(ConnectionString)
            conn.Open()
            Return conn
        End Function

        Public Function GetRecordset(ByVal sSQL As String, ByVal sTable As String) As ADODB.Recordset
            Dim dtRows As New DataTable
            Using conn As NpgsqlConnection = Open(), cmd As New NpgsqlCommand(sSQL, conn), reader As NpgsqlDataReader = cmd.ExecuteReader()
                dtRows.Load(reader)
            End Using
            Return New ADODB.Recordset(dtRows)
        End Function
    End Class

End Namespace

Namespace USDBTransfer.Tables.USMYOB

    ''' <summary>
    ''' The cards of one table. The values set since the last Store are written by the next one, into
    ''' the card whose key is RecordID, then forgotten.
    ''' </summary>
    Public Class CustomerCard
        Public _ConnectedDatabase As Common.clsMYOBConnection
        Public RecordID As String
        Private ReadOnly _Table As String
        Private ReadOnly _KeyField As String
        Private ReadOnly _Changes As New Dictionary(Of String, String)

        Public Sub New(ByVal sTable As String, ByVal sKeyField As String, ByVal sImportTable As String)
            _Table = sTable
            _KeyField = sKeyField
        End Sub

        Public WriteOnly Property CardID As String
            Set(ByVal value As String)
                _Changes("CardIdentification") = value
            End Set
        End Property

        Public WriteOnly Property CustomField1 As String
            Set(ByVal value As String)
                _Changes("CustomField1") = value
            End Set
        End Property

        Public WriteOnly Property CustomField2 As String
            Set(ByVal value As String)
                _Changes("CustomField2") = value
            End Set
        End Property

        Public WriteOnly Property CustomField3 As String
            Set(ByVal value As String)
                _Changes("CustomField3") = value
            End Set
        End Property

        ''' <summary>The table's cards joined with their main address (Location 1).</summary>
        Public Function GetRecords(ByVal sWhere As String, ByVal sOrder As String, ByVal bolReadOnly As Boolean) As ADODB.Recordset
            Dim sSQL As String = "SELECT * FROM " & _Table & " JOIN (SELECT * FROM MYOB.Address WHERE Location = 1) AS Address USING (" & _KeyField & ") " & sWhere
            If sOrder <> "" Then sSQL &= " ORDER BY " & sOrder
            Return _ConnectedDatabase.GetRecordset(sSQL, "")
        End Function

        Public Function Store(ByVal bolUpdate As Boolean, ByVal sFilter As String, ByVal bolAdd As Boolean) As Boolean
            Try
                Using conn As NpgsqlConnection = _ConnectedDatabase.Open(), cmd As New NpgsqlCommand()
                    Dim sSet As New List(Of String)
                    For Each change As KeyValuePair(Of String, String) In _Changes
                        sSet.Add(change.Key & " = @" & change.Key)
                        cmd.Parameters.AddWithValue(change.Key, change.Value)
                    Next
                    cmd.Parameters.AddWithValue("RecordID", CInt(RecordID))
                    cmd.CommandText = "UPDATE " & _Table & " SET " & String.Join(", ", sSet) & " WHERE " & _KeyField & " = @RecordID"
                    cmd.Connection = conn
                    Return cmd.ExecuteNonQuery() = 1
                End Using
            Catch ex As NpgsqlException
                Return False
            Finally
                _Changes.Clear()
            End Try
        End Function
    End Class

End Namespace
