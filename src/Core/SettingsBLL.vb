Imports Cylaza.Sysatro.CAS.Domain

Namespace Cylaza.Sysatro.CAS.Core

    Public Class SettingsBLL

        ''' <summary>Reads the one row of the hospital settings.</summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            ' If HOSPITAL_SETTINGS has no rows, Rows(0) throws; if it has several, only the first
            ' row is read.
            Dim dt As DataTable = DataAccess.GetDataTable("SELECT RADPRINTFORMATOPTION FROM HOSPITAL_SETTINGS")
            Dim settings As New HospitalSettingsDto
            ' A NULL column reads as an empty string, because DBNull.ToString returns "".
            settings.RadPrintFormatOption = dt.Rows(0)("RADPRINTFORMATOPTION").ToString()
            Return settings
        End Function

    End Class

End Namespace
