Namespace Cylaza.Sysatro.CAS.Core

    Public Class PatientBLL

        Private Const PatientColumns As String = "SELECT P.PT_NO, P.PTC_PTNAME, P.GENDER, P.PTN_YEARAGE, P.PTN_MONTHAGE, P.PTN_DAYAGE FROM PATIENT_MASTER P "

        ''' <summary>
        ''' Returns the patient's row, or no row. With IPOP "IP" the patient is found through the
        ''' in-patient admission VisitNo, which must be the patient's own. The page passes "" for
        ''' the last two arguments.
        ''' </summary>
        Public Function GetPatientById(ByVal PtNo As String, ByVal IPOP As String, ByVal VisitNo As String, ByVal Unused1 As String, ByVal Unused2 As String) As DataTable
            If IPOP = "IP" Then
                Return DataAccess.GetDataTable(PatientColumns & "INNER JOIN IP_ADMISSION A ON A.PT_NO = P.PT_NO WHERE P.PT_NO = @p0 AND A.IP_NO = @p1", PtNo, VisitNo)
            End If
            Return DataAccess.GetDataTable(PatientColumns & "WHERE P.PT_NO = @p0", PtNo)
        End Function

    End Class

End Namespace
