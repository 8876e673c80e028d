' Lists surgery requisitions in status A or R whose surgery date falls in a chosen range,
' defaulting to a week either side of today. The first load fills both dates and the list.
' Postbacks re-run the date picker scripts, and the refresh button reloads the list with the
' entered dates. Loading parses both dates, builds a filter condition for TheaterBLL, binds the
' repeater and shows or hides the assessment action spans based on a setting.
Imports System.Data
Imports System.Globalization
Imports System.Web
Imports Cylaza.Sysatro.CAS.Domain.TheaterBLL

Partial Public Class Theatre_TheatrePendingRequistionList
    Inherits System.Web.UI.Page
    Private _genFun As New GenFunction

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The range is today minus 7 to today plus 7 days, e.g. 10/03 gives 03/03 to 17/03,
            ' written as dd/MM/yyyy so LoadPendingRequests can parse it back.
            txtFromDate.Value = _genFun.GetDateString(Date.Now.AddDays(-7), "dd/MM/yyyy")
            txtToDate.Value = _genFun.GetDateString(Date.Now.AddDays(7), "dd/MM/yyyy")
            LoadPendingRequests(txtFromDate.Value, txtToDate.Value)
        Else
            ' The picker scripts are registered again on each postback so the date fields keep
            ' their pickers.
            _genFun.RunScript(Me, "FromDatePicker();ToDatePicker();", False)
        End If

    End Sub

    Private Sub LoadPendingRequests(ByVal FromDate As String, ByVal TDate As String)
        Dim dtPendngRequisition As New DataTable
        Try
            Dim strCondition As String = ""
            Dim parsedFromDate As Date
            Dim parsedToDate As Date
            ' The empty branch means only a failed parse matters; the throw jumps to the Catch
            ' below.
            If _genFun.ConvertToDate(FromDate, parsedFromDate, "dd/MM/yyyy") Then
            Else
                Throw New Exception("invalid From Date")

            End If
            If _genFun.ConvertToDate(TDate, parsedToDate, "dd/MM/yyyy") Then
            Else
                Throw New Exception("invalid To Date")
            End If
            ' The invariant culture keeps the text matching the TO_DATE mask whatever the server
            ' culture, and TRUNC drops the time so both end days count. A null status becomes N
            ' and is left out.
            strCondition = "          AND TRUNC(RQ_SURDATE) >= TO_DATE('" & parsedFromDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) & "','dd/MM/yyyy') AND TRUNC(RQ_SURDATE)<= TO_DATE('" & parsedToDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) & "','dd/MM/yyyy')  AND NVL (RQ_STATUS, 'N') IN ('A', 'R')"
            ' A null PRC_PRIMARY counts as Y, so only primary or unflagged rows pass.
            strCondition = strCondition & " AND nvl(PATSURREQMAST.PRC_PRIMARY,'Y')='Y' "

            dtPendngRequisition = New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetSurgeryPendingRequesition(strCondition.Trim)
            If dtPendngRequisition.Rows.Count > 0 Then
                rptPendingData.DataSource = dtPendngRequisition
                rptPendingData.DataBind()
                'if surgery assessment is enabled show action buttons
                If New Cylaza.Sysatro.CAS.Domain.TheaterBLL().GetAssessmentEnabled() = "Y" Then
                    spnAssPen.Visible = True
                    spnAssComp.Visible = True
                    spnAssDelt.Visible = True

                Else
                    spnAssPen.Visible = False
                    spnAssComp.Visible = False
                    spnAssDelt.Visible = False
                End If

            Else
                ' Binding Nothing clears the earlier rows from the repeater.
                rptPendingData.DataSource = Nothing
                rptPendingData.DataBind()
            End If
        Catch ex As Exception
            ' Every failure ends here, including invalid dates. It is logged and the user is told
            ' that the repeater still shows the earlier list.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFun.RunScript(Me, "alert('The list could not be loaded. The rows shown, if any, are from the earlier search.');", False)
        End Try
    End Sub

    Protected Sub btnrefresh_ServerClick(sender As Object, e As EventArgs) Handles btnrefresh.ServerClick
        ' The dates are taken as typed, so a bad one ends in the alert from the Catch.
        LoadPendingRequests(txtFromDate.Value, txtToDate.Value)
    End Sub
End Class
