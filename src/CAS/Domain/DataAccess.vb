Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>The PostgreSQL connection of the domain classes (connection string LinesAndTubesCare).</summary>
    Friend NotInheritable Class DataAccess

        Private Shared ReadOnly ConnectionString As String = ConfigurationManager.ConnectionStrings("LinesAndTubesCare").ConnectionString

        Public Shared Function Open() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>Runs a query whose parameters @p0, @p1, … take the values in order.</summary>
        Public Shared Function GetDataTable(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = Open(), cmd As New NpgsqlCommand(Sql, con)
                AddParameters(cmd, Values)
                Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                    dt.Load(reader)
                End Using
            End Using
            Return dt
        End Function

        Public Shared Sub AddParameters(ByVal Cmd As NpgsqlCommand, ByVal ParamArray Values() As Object)
            For i As Integer = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("p" & i, If(Values(i), DBNull.Value))
            Next
        End Sub

        ''' <summary>A serial number given as text: its number, or no value when empty.</summary>
        Public Shared Function ToKey(ByVal Serial As String) As Object
            If String.IsNullOrWhiteSpace(Serial) Then Return Nothing
            Return CInt(Serial)
        End Function

    End Class

End Namespace
