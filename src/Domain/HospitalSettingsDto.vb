Namespace Cylaza.Sysatro.CAS.Domain

    Public Class HospitalSettingsDto
        ''' <summary>
        ''' Holds RADPRINTFORMATOPTION as text; the tests store "Y" or "N".
        ''' </summary>
        Public Property RadPrintFormatOption As String
    End Class

End Namespace
