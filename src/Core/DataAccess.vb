Imports System.Configuration
Imports MySqlConnector

Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' Runs one SQL statement against the database that Web.config's CASConnection names. The
    ''' values are bound in order to the parameters @p0, @p1, ...
    ''' </summary>
    Public Class DataAccess

        Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As New MySqlConnection(ConfigurationManager.ConnectionStrings("CASConnection").ConnectionString)
                Using cmd As New MySqlCommand(sql, con)
                    For i As Integer = 0 To values.Length - 1
                        cmd.Parameters.AddWithValue("@p" & i, values(i))
                    Next
                    Using da As New MySqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function

    End Class

End Namespace
