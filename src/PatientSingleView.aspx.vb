Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Web


Partial Class EMR_PatientSingleView
    Inherits System.Web.UI.Page

#Region "Page Events"

    ''' <summary>
    ''' On first load only, this checks the session, stores the hospital's radiology print format in
    ''' a hidden field, then loads one patient and fills the ID, name, gender and age labels.
    ''' Inpatient requests (IPOP = "IP") look the patient up by visit number as well. Any exception
    ''' is logged, and the labels reached after the failing step stay unset.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim GeneralFun As New GenFunction
            Dim bll As New SettingsBLL
            Dim hossetting As New HospitalSettingsDto

            GeneralFun.CheckSession()

            Dim PatientBLL As New PatientBLL
            Dim dtblpatientsdeatails As New DataTable
            Dim StrAge As String = ""
            Try

                hossetting = bll.GetHospitalSettings
                ' A setting of "Y" gives "Normal"; any other value, including empty, gives
                ' "FormatI".
                If hossetting.RadPrintFormatOption = "Y" Then
                    hdnRadPrintOpt.Value = "Normal"
                Else
                    hdnRadPrintOpt.Value = "FormatI"
                End If
                If Request("IPOP") = ("IP") Then
                    dtblpatientsdeatails = PatientBLL.GetPatientById(Request("pt_no"), "IP", Request("VisitNo"), "", "")
                Else
                    dtblpatientsdeatails = PatientBLL.GetPatientById(Request("pt_no"), "", "", "", "")
                End If

                ' Only row 0 is read, so an empty result throws and goes to the Catch. A year,
                ' month or day part is added only when it is above zero.
                If dtblpatientsdeatails.Rows(0)("PTN_YEARAGE") > 0 Then
                    StrAge = dtblpatientsdeatails.Rows(0)("PTN_YEARAGE") & "Y"
                End If

                If dtblpatientsdeatails.Rows(0)("PTN_MONTHAGE") > 0 Then
                    ' Parts are joined with spaces, so 2 years, 0 months and 5 days gives "2Y 5D".
                    ' An age of all zeros leaves the label empty.
                    If StrAge <> "" Then StrAge = StrAge & " "

                    StrAge = StrAge & dtblpatientsdeatails.Rows(0)("PTN_MONTHAGE") & "M"
                End If

                If dtblpatientsdeatails.Rows(0)("PTN_DAYAGE") > 0 Then
                    If StrAge <> "" Then StrAge = StrAge & " "

                    StrAge = StrAge & dtblpatientsdeatails.Rows(0)("PTN_DAYAGE") & "D"
                End If
                lblid.InnerText = dtblpatientsdeatails.Rows(0)("PT_NO")

                lblname.InnerText = StrConv(dtblpatientsdeatails.Rows(0)("PTC_PTNAME"), VbStrConv.ProperCase)
                ' This label gets only the gender followed by "/ ". The age is shown separately in
                ' lblAge.
                lbldob.InnerText = dtblpatientsdeatails.Rows(0)("GENDER") & "/ "
                lblAge.InnerText = StrAge

            Catch ex As Exception
                GeneralFun = New GenFunction
                GeneralFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")  ''---Log file writing
            End Try
        End If
       
    End Sub

#End Region

End Class
