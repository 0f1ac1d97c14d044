Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' Business logic of the pharmacy store, on the database named PharmacyStore in web.config.
    ''' </summary>
    Public Class PharmacyStoreBLL

        ''' <summary>
        ''' OU_CODE and OUC_DESC of the outlets that the filter, a condition starting with AND, keeps,
        ''' ordered by OUC_DESC.
        ''' </summary>
        Public Function GetOutletInfo(ByVal filter As String) As DataTable
            Dim outlets As New DataTable
            Using connection As New NpgsqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("PharmacyStore").ConnectionString)
                Using adapter As New NpgsqlDataAdapter("SELECT OU_CODE, OUC_DESC FROM OUTLET WHERE 1 = 1" & filter & " ORDER BY OUC_DESC", connection)
                    adapter.Fill(outlets)
                End Using
            End Using
            Return outlets
        End Function
    End Class
End Namespace
