Imports Cylaza.Sysatro.CAS.Core

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' The patients and admissions the tests look up; both sets of tests share the database.
Public Module Fixture
    Public Sub AddPatients()
        DataAccess.GetDataTable("REPLACE INTO PATIENT_MASTER VALUES ('T9001', 'JOHN SMITH', 'Male', 34, 2, 0), ('T9002', 'mary ann jones', 'Female', 0, 5, 3)")
        DataAccess.GetDataTable("REPLACE INTO IP_ADMISSION VALUES ('TIP9001', 'T9001'), ('TIP9002', 'T9002')")
    End Sub

    Public Sub SetPrintFormat(ByVal value As String)
        DataAccess.GetDataTable("UPDATE HOSPITAL_SETTINGS SET RADPRINTFORMATOPTION = @p0", value)
    End Sub
End Module
