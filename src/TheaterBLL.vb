Imports System.Configuration
Imports System.Data
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' Theatre data of the hospital database, read through the connection string "TheatreDb" of
    ''' Web.config (PostgreSQL with orafce standing in for Oracle: see App_Data/schema.sql).
    ''' </summary>
    Public Class TheaterBLL

        ''' <summary>
        ''' The surgery requests that match the condition, which begins with AND, ordered by surgery
        ''' date, with the number of procedures of each request and its status text.
        ''' </summary>
        Public Function GetSurgeryPendingRequesition(ByVal condition As String) As DataTable
            Dim sql As String = "SELECT SR_SLNO, PT_NO, PTC_PTNAME, STC_DESC, SRC_DESC, RQ_SURDATE," &
                " (SELECT COUNT(*) FROM PATSURREQMAST P WHERE P.SR_SLNO = PATSURREQMAST.SR_SLNO) AS surgerycnt," &
                " CASE WHEN RQ_STATUS = 'R' THEN 'Requested' ELSE 'Acknowledged' END AS STAUS," &
                " COALESCE(SRC_ASSESSTATUS, '') AS SRC_ASSESSTATUS" &
                " FROM PATSURREQMAST WHERE 1 = 1 " & condition & " ORDER BY RQ_SURDATE"
            Dim table As New DataTable
            Using connection As New NpgsqlConnection(ConnectionString()), adapter As New NpgsqlDataAdapter(sql, connection)
                adapter.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>"Y" when surgery assessment is enabled, else "N".</summary>
        Public Function GetAssessmentEnabled() As String
            Using connection As New NpgsqlConnection(ConnectionString()), command As New NpgsqlCommand("SELECT ASSESSMENT_ENABLED FROM THEATRESETTINGS", connection)
                connection.Open()
                Return If(Convert.ToString(command.ExecuteScalar()) = "Y", "Y", "N")
            End Using
        End Function

        Private Shared Function ConnectionString() As String
            Return ConfigurationManager.ConnectionStrings("TheatreDb").ConnectionString
        End Function
    End Class
End Namespace
