Imports System.IO
Imports Cylaza.Sysatro.CAS.Core
Imports Xunit

Public Class BusinessTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so the fixture rows are written again before
    ''' every test, and REPLACE keeps reruns from failing.
    ''' </summary>
    Public Sub New()
        AddPatients()
    End Sub

    <Fact>
    Public Sub OutPatientIsFoundByNumber()
        ' An empty IPOP selects the out-patient query, which matches PT_NO alone.
        Dim row As DataRow = New PatientBLL().GetPatientById("T9001", "", "", "", "").Rows(0)
        Assert.Equal("JOHN SMITH", row("PTC_PTNAME"))
        Assert.Equal("Male", row("GENDER"))
        Assert.Equal({34, 2, 0}, {CInt(row("PTN_YEARAGE")), CInt(row("PTN_MONTHAGE")), CInt(row("PTN_DAYAGE"))})
        ' An unknown number gives an empty table, not an exception.
        Assert.Equal(0, New PatientBLL().GetPatientById("T0000", "", "", "", "").Rows.Count)
    End Sub

    <Fact>
    Public Sub InPatientIsFoundOnlyThroughOwnAdmission()
        Dim bll As New PatientBLL
        Assert.Equal("T9001", bll.GetPatientById("T9001", "IP", "TIP9001", "", "").Rows(0)("PT_NO"))
        ' TIP9002 is T9002's admission, so the join returns no row even though T9001 exists.
        Assert.Equal(0, bll.GetPatientById("T9001", "IP", "TIP9002", "", "").Rows.Count)
    End Sub

    <Fact>
    Public Sub HospitalSettingIsReadBack()
        ' The Finally block restores "Y" even when the assertion fails, because the page tests
        ' read the same shared settings row.
        Try
            SetPrintFormat("N")
            Assert.Equal("N", New SettingsBLL().GetHospitalSettings().RadPrintFormatOption)
        Finally
            SetPrintFormat("Y")
        End Try
        Assert.Equal("Y", New SettingsBLL().GetHospitalSettings().RadPrintFormatOption)
    End Sub

    <Fact>
    Public Sub LogLineIsAppended()
        Dim message As String = "test " & Guid.NewGuid().ToString()
        Call New GenFunction().AddToLogFile(message, New InvalidOperationException("x"), "", "")
        ' The expected path assumes that LogFolder names "Logs" under the test run's base
        ' directory.
        Dim logFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logs", "Log_" & Now.ToString("yyyyMMdd") & ".txt")
        Assert.Contains(File.ReadAllLines(logFile), Function(line) line.Contains(message) AndAlso line.EndsWith("(System.InvalidOperationException)"))
    End Sub
End Class
