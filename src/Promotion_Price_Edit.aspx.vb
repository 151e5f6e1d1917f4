' Serves a page that creates or edits a timed price promotion: its name, date range, hour and
' minute window, weekly or monthly recurrence days, and several option flags. Page_Load opens the
' MySQL connection that every later call shares, applies translated captions through SetLanguage,
' and sets up the two date controls. A numeric PriceGroupID in the query string switches the page
' to edit mode, and the first load then fills the form from the stored row; otherwise the start
' date defaults to today with no recurrence. The save and edit handlers turn the form into
' strings, check the time pairs with CheckFormatTime, pass everything to ClsPromotion and redirect
' to promotion_setup.aspx. Page_Unload closes the shared connection.
Imports System.IO
Imports System.Web.UI.WebControls
Imports ClsPromotions
Imports BackOfficeClass.Configuration
Imports POSMySQL.POSControl
Imports POSMySQL.GlobalFunctions
Imports MySql.Data.MySqlClient

Public Class Promotions_Promotion_Price_Edit
    Inherits System.Web.UI.Page

    Protected WithEvents lb99 As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' SetLanguage finds the labels lb0, lb1 and so on by building each name from a loop index, so
    ''' renaming one of these labels silently drops its translated caption.
    ''' </summary>
    Protected WithEvents lb0 As System.Web.UI.WebControls.Label
    Protected WithEvents txtPromoName As System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator1 As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lb1 As System.Web.UI.WebControls.Label
    Protected WithEvents FromDate As UserControl_Date
    Protected WithEvents lb2 As System.Web.UI.WebControls.Label
    Protected WithEvents ToDate As UserControl_Date
    Protected WithEvents lb3 As System.Web.UI.WebControls.Label
    Protected WithEvents ddlHourFromTime As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddlMinuteFromTime As System.Web.UI.WebControls.DropDownList
    Protected WithEvents validFromTime As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lb4 As System.Web.UI.WebControls.Label
    Protected WithEvents ddlHourToTime As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddlMinuteToTime As System.Web.UI.WebControls.DropDownList
    Protected WithEvents validToTime As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lb5 As System.Web.UI.WebControls.Label
    Protected WithEvents WeeklyOption As System.Web.UI.WebControls.RadioButton
    Protected WithEvents ckWeekly As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents MonthOption As System.Web.UI.WebControls.RadioButton
    Protected WithEvents ckMonthly As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents NoneOption As System.Web.UI.WebControls.RadioButton
    Protected WithEvents lb6 As System.Web.UI.WebControls.Label
    Protected WithEvents RdoAllowOtherPromo As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lb7 As System.Web.UI.WebControls.Label
    Protected WithEvents RdoAllowOtherPromoSameLV As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lb8 As System.Web.UI.WebControls.Label
    Protected WithEvents RdoActivated As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lb9 As System.Web.UI.WebControls.Label
    Protected WithEvents RdoAmountType As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents btSavePromo As System.Web.UI.WebControls.Button
    Protected WithEvents btEditPromo As System.Web.UI.WebControls.Button
    Protected WithEvents btCancel As System.Web.UI.WebControls.Button
    Protected WithEvents ErrorMsg As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents PromotionSetup As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents LangList As System.Web.UI.WebControls.Label

    Dim INVC As System.Globalization.CultureInfo
    ''' <summary>
    ''' Replaced in Page_Load by the connection from EstablishConnection. Every database call in the
    ''' page uses it, and Page_Unload closes it.
    ''' </summary>
    Dim objCnn As New MySqlConnection
    Dim objDB As New CDBUtil
    Dim Index As Integer = 0
    Private Util As New UtilityFunction
    Private getPageText As New DefaultText
    Private getInfo As New CCategory
    Private DateTimeUtil As New MyDateTime
    Private getProp As New CPreferences
    Private FormatDocNumber As New FormatText
    ''' <summary>
    ''' Only SetLanguage's loops use the class-level z. The loops in Page_Load and the button
    ''' handlers declare their own local i and z.
    ''' </summary>
    Dim i As Integer
    Dim z As Integer

    ''' <summary>
    ''' For an unauthenticated request the method returns at once, so no connection is opened, no
    ''' captions are set and the form keeps its markup defaults.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If User.Identity.IsAuthenticated = False Then
            Exit Sub
        End If

        ' Must run first, because the property, culture and promotion lookups below all use
        ' objCnn.
        objCnn = objDB.EstablishConnection()

        ' Both checkbox lists call the same client-side function, which receives 1 for the weekly
        ' list and 2 for the monthly list.
        ckWeekly.Attributes.Add("OnClick", "javascript: OnChangeCheckBox(1)")
        ckMonthly.Attributes.Add("OnClick", "javascript: OnChangeCheckBox(2)")

        Dim Data As DataTable = getProp.PropertyInfo(1, objCnn)

        ' A numeric ToLangID replaces the session language before any language lookup runs, so
        ' this same request already renders in the new language. Non-numeric values are ignored.
        If Not Request.QueryString("ToLangID") Is Nothing Then
            If IsNumeric(Request.QueryString("ToLangID")) = True Then
                Session("LangID") = Request.QueryString("ToLangID")
            End If
        End If

        Dim Lang_Data As DataTable = getProp.GetLangData(999, 2, -1, Request)
        ' CInt on Session("LangID") needs the session to already hold a numeric language id.
        Dim cultureName As String = Util.GetCultureByLangID(CInt(Session("LangID")), objCnn)
        Dim PageName As String = Path.GetFileName(Request.ServerVariables("SCRIPT_NAME"))
        Dim sb As String = ""
        Dim Data_Detail As DataTable = getProp.GetLang(sb, Nothing, PageName & "?ID" & Request.QueryString("ID") & "&Order=" & Request.QueryString("Order") & "&GroupID=" & Request.QueryString("GroupID") & "&PriceGroupID=" & Request.QueryString("PriceGroupID"), 0, 1, -1, Request, objCnn)
        Dim strLang As String = "lang" & Session("LangID").ToString
        ' LangList shows whatever sb holds after the GetLang call above.
        LangList.Text = sb


        ' Runs on every request, postbacks included, so captions follow the current session
        ' language.
        Call SetLanguage()
        ' Both date controls get identical year settings, language data and culture, so the From
        ' and To selectors offer the same range and format.
        FromDate.YearType = 2
        FromDate.FormName = "FromDate"
        FromDate.StartYear = 6
        FromDate.EndYear = 2
        FromDate.LangID = Session("LangID")
        FromDate.Lang_Data = Lang_Data
        FromDate.Culture = cultureName

        ToDate.YearType = 2
        ToDate.FormName = "ToDate"
        ToDate.StartYear = 6
        ToDate.EndYear = 2
        ToDate.LangID = Session("LangID")
        ToDate.Lang_Data = Lang_Data
        ToDate.Culture = cultureName

        Dim Promotion_Data As DataTable = New DataTable
        ' A numeric PriceGroupID selects edit mode: Save is hidden and Edit is shown. The
        ' promotion is fetched on every request, but the form is filled only on the first load, so
        ' a postback keeps what the user typed. Rows(0) assumes the lookup returned at least one
        ' row.
        If IsNumeric(Request.QueryString("PriceGroupID")) = True Then
            btSavePromo.Visible = False
            btEditPromo.Visible = True

            Promotion_Data = ClsPromotion.GetPromotionPriceGroupForEdit(objCnn, objDB, CInt(Request.QueryString("PriceGroupID")))
            If Not Page.IsPostBack Then
                If Not IsDBNull(Promotion_Data.Rows(0).Item("PromotionPriceName")) = True Then
                    txtPromoName.Text = CStr(Promotion_Data.Rows(0).Item("PromotionPriceName"))
                End If
                If IsDate(Promotion_Data.Rows(0).Item("PriceFromDate")) = True Then
                    Dim getPriceFromDate As Date = CDate(Promotion_Data.Rows(0).Item("PriceFromDate"))
                    FromDate.SelectedDay = getPriceFromDate.Day
                    FromDate.SelectedMonth = getPriceFromDate.Month
                    FromDate.SelectedYear = getPriceFromDate.Year
                End If
                If IsDate(Promotion_Data.Rows(0).Item("PriceToDate")) = True Then
                    Dim getPriceToDate As Date = CDate(Promotion_Data.Rows(0).Item("PriceToDate"))
                    ToDate.SelectedDay = getPriceToDate.Day
                    ToDate.SelectedMonth = getPriceToDate.Month
                    ToDate.SelectedYear = getPriceToDate.Year
                End If
                ' The minute dropdown values carry a leading colon. For a stored time of 9:30 the
                ' hour is set to "9" and the minute to ":30", which CheckFormatTime later joins
                ' back into "9:30". Minutes are not zero-padded, so minute 5 looks for the value
                ' ":5".
                If IsDate(Promotion_Data.Rows(0).Item("PriceFromTime")) = True Then
                    ddlHourFromTime.SelectedValue = CStr(Promotion_Data.Rows(0).Item("PriceFromTime").Hour)
                    ddlMinuteFromTime.SelectedValue = ":" & Promotion_Data.Rows(0).Item("PriceFromTime").Minute
                End If
                If IsDate(Promotion_Data.Rows(0).Item("PriceToTime")) = True Then
                    ddlHourToTime.SelectedValue = CStr(Promotion_Data.Rows(0).Item("PriceToTime").Hour)
                    ddlMinuteToTime.SelectedValue = ":" & Promotion_Data.Rows(0).Item("PriceToTime").Minute
                End If

                If Not IsDBNull(Promotion_Data.Rows(0).Item("Activated")) = True Then
                    RdoActivated.SelectedValue = CStr(Promotion_Data.Rows(0).Item("Activated"))
                End If
                If Not IsDBNull(Promotion_Data.Rows(0).Item("AllowOtherPromo")) = True Then
                    RdoAllowOtherPromo.SelectedValue = CStr(Promotion_Data.Rows(0).Item("AllowOtherPromo"))
                End If
                If Not IsDBNull(Promotion_Data.Rows(0).Item("AllowOtherPromoSameLV")) = True Then
                    RdoAllowOtherPromoSameLV.SelectedValue = CStr(Promotion_Data.Rows(0).Item("AllowOtherPromoSameLV"))
                End If

                ' The amount type cannot be changed in edit mode. A stored 3 is shown as 3 and any
                ' other value is shown as 0. The update call does not take an amount type.
                RdoAmountType.Enabled = False
                If Promotion_Data.Rows(0).Item("AmountType") = 3 Then
                    RdoAmountType.SelectedValue = 3
                Else
                    RdoAmountType.SelectedValue = 0
                End If

                ' A non-null WeeklyString selects the weekly option. A comma list such as "1,3"
                ' selects every checkbox whose value equals one of the parts, and a single value
                ' is compared with each checkbox directly.
                If Not IsDBNull(Promotion_Data.Rows(0).Item("WeeklyString")) = True Then
                    WeeklyOption.Checked = True
                    Dim getWeeklyString As String = CStr(Promotion_Data.Rows(0).Item("WeeklyString"))
                    If getWeeklyString.IndexOf(",") >= 0 Then
                        Dim WeeklySplit() As String = getWeeklyString.Split(CChar(","))
                        For i As Integer = 0 To ckWeekly.Items.Count - 1
                            For z As Integer = 0 To WeeklySplit.Length - 1
                                If ckWeekly.Items(i).Value = WeeklySplit(z) Then
                                    ckWeekly.Items(i).Selected = True
                                    Exit For
                                End If
                            Next
                        Next
                    Else
                        For i As Integer = 0 To ckWeekly.Items.Count - 1
                            If ckWeekly.Items(i).Value = getWeeklyString Then
                                ckWeekly.Items(i).Selected = True
                            End If
                        Next
                    End If

                End If
                ' Monthly days are restored the same way. If both strings are non-null, both
                ' options end up checked.
                If Not IsDBNull(Promotion_Data.Rows(0).Item("MonthlyString")) = True Then
                    MonthOption.Checked = True
                    Dim getMonthlyString As String = CStr(Promotion_Data.Rows(0).Item("MonthlyString"))
                    If getMonthlyString.IndexOf(",") >= 0 Then
                        Dim MonthlySplit() As String = getMonthlyString.Split(CChar(","))
                        For i As Integer = 0 To ckMonthly.Items.Count - 1
                            For z As Integer = 0 To MonthlySplit.Length - 1
                                If ckMonthly.Items(i).Value = MonthlySplit(z) Then
                                    ckMonthly.Items(i).Selected = True
                                    Exit For
                                End If
                            Next
                        Next
                    Else
                        For i As Integer = 0 To ckMonthly.Items.Count - 1
                            If ckMonthly.Items(i).Value = getMonthlyString Then
                                ckMonthly.Items(i).Selected = True
                            End If
                        Next
                    End If
                End If

                ' With neither recurrence string stored, None is selected so that exactly one
                ' option is shown as chosen.
                If WeeklyOption.Checked = False And MonthOption.Checked = False Then
                    NoneOption.Checked = True
                End If

            End If

        ElseIf Not Page.IsPostBack Then
            FromDate.SelectedDay = Now.Day
            FromDate.SelectedMonth = Now.Month
            FromDate.SelectedYear = Now.Year


            NoneOption.Checked = True
        End If

    End Sub

    Protected Sub btCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Response.Redirect("promotion_setup.aspx")
    End Sub
    ''' <summary>
    ''' Builds the recurrence strings only when their option is checked, so switching to None throws
    ''' away any ticked days. Ticking the weekly items with values 2 and 4 gives "2,4".
    ''' </summary>
    Protected Sub btSavePromo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSavePromo.Click
        Try
            Dim ckWeeklyString As String = ""
            Dim ckMonthlyString As String = ""

            If WeeklyOption.Checked = True Then
                For i As Integer = 0 To ckWeekly.Items.Count - 1
                    If ckWeekly.Items(i).Selected = True Then
                        If ckWeeklyString = "" Then
                            ckWeeklyString = ckWeekly.Items(i).Value
                        Else
                            ckWeeklyString = ckWeeklyString & "," & ckWeekly.Items(i).Value
                        End If
                    End If
                Next
            End If

            If MonthOption.Checked = True Then
                For i As Integer = 0 To ckMonthly.Items.Count - 1
                    If ckMonthly.Items(i).Selected = True Then
                        If ckMonthlyString = "" Then
                            ckMonthlyString = ckMonthly.Items(i).Value
                        Else
                            ckMonthlyString = ckMonthlyString & "," & ckMonthly.Items(i).Value
                        End If
                    End If
                Next
            End If

            Dim PriceFromTime As String = ""
            Dim PriceToTime As String = ""

            ' Clears earlier messages first, so only the current failure is shown. The method
            ' stops at the first bad time pair and saves nothing.
            validFromTime.InnerHtml = ""
            validToTime.InnerHtml = ""
            If Not CheckFormatTime(ddlHourFromTime.SelectedValue, ddlMinuteFromTime.SelectedValue, PriceFromTime) Then
                validFromTime.InnerHtml = PriceFromTime
                Exit Sub
            End If

            If Not CheckFormatTime(ddlHourToTime.SelectedValue, ddlMinuteToTime.SelectedValue, PriceToTime) Then
                validToTime.InnerHtml = PriceToTime
                Exit Sub
            End If

            Dim FromToDate As String = ""
            Dim ToToDate As String = ""

            ' Dates are read from the raw posted fields named after each control's FormName plus
            ' _Day, _Month or _Year, and are joined as day/month/year. A save happens only when
            ' all three start-date parts are present. The end date stays "" unless all three of
            ' its parts are posted. If the start date is incomplete, nothing is inserted, but the
            ' redirect below still runs.
            If Request.Form("FromDate_Day") <> "" And Request.Form("FromDate_Month") <> "" And Request.Form("FromDate_Year") <> "" Then
                FromToDate = Request.Form("FromDate_Day") & "/" & Request.Form("FromDate_Month") & "/" & Request.Form("FromDate_Year")
                If Request.Form("ToDate_Day") <> "" And Request.Form("ToDate_Month") <> "" And Request.Form("ToDate_Year") <> "" Then
                    ToToDate = Request.Form("ToDate_Day") & "/" & Request.Form("ToDate_Month") & "/" & Request.Form("ToDate_Year")
                End If


                ' Unlike the update call, the insert also receives the selected amount type and
                ' the staff id from the session.
                ClsPromotion.InsertPromotion(objCnn, objDB, txtPromoName.Text, FromToDate, ToToDate, PriceFromTime, PriceToTime, ckWeeklyString, ckMonthlyString, RdoActivated.SelectedValue, RdoAllowOtherPromo.SelectedValue, RdoAllowOtherPromoSameLV.SelectedValue, Session("StaffID"), RdoAmountType.SelectedValue)
            End If

            Response.Redirect("promotion_setup.aspx")
        Catch ex As Exception
            ' Any exception from building or inserting the promotion is written as full text into
            ' the error area instead of redirecting.
            ErrorMsg.InnerHtml = ex.ToString
        End Try
    End Sub

    ''' <summary>
    ''' Both parts empty gives an empty Result and True, meaning no time limit. Both parts set gives
    ''' their concatenation, for example "14" &amp; ":00" = "14:00". Only one part set returns False
    ''' with a fixed message in Result, which the caller shows in the matching validation element.
    ''' </summary>
    Function CheckFormatTime(ByVal Hour As String, ByVal Minute As String, ByRef Result As String) As Boolean
        If Hour = "" And Minute = "" Then
            Result = Hour & Minute
            Return True
        ElseIf Hour <> "" And Minute <> "" Then
            Result = Hour & Minute
            Return True
        Else
            Result = "เวลาไม่ถูกต้อง"
            Return False
        End If
    End Function

    ''' <summary>
    ''' Repeats the save handler's string building and time checks, then updates the row named by
    ''' PriceGroupID.
    ''' </summary>
    Protected Sub btEditPromo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEditPromo.Click
        Try
            Dim ckWeeklyString As String = ""
            Dim ckMonthlyString As String = ""

            If WeeklyOption.Checked = True Then
                For i As Integer = 0 To ckWeekly.Items.Count - 1
                    If ckWeekly.Items(i).Selected = True Then
                        If ckWeeklyString = "" Then
                            ckWeeklyString = ckWeekly.Items(i).Value
                        Else
                            ckWeeklyString = ckWeeklyString & "," & ckWeekly.Items(i).Value
                        End If
                    End If
                Next
            End If

            If MonthOption.Checked = True Then
                For i As Integer = 0 To ckMonthly.Items.Count - 1
                    If ckMonthly.Items(i).Selected = True Then
                        If ckMonthlyString = "" Then
                            ckMonthlyString = ckMonthly.Items(i).Value
                        Else
                            ckMonthlyString = ckMonthlyString & "," & ckMonthly.Items(i).Value
                        End If
                    End If
                Next
            End If

            Dim PriceFromTime As String = ""
            Dim PriceToTime As String = ""

            validFromTime.InnerHtml = ""
            validToTime.InnerHtml = ""
            If Not CheckFormatTime(ddlHourFromTime.SelectedValue, ddlMinuteFromTime.SelectedValue, PriceFromTime) Then
                validFromTime.InnerHtml = PriceFromTime
                Exit Sub
            End If

            If Not CheckFormatTime(ddlHourToTime.SelectedValue, ddlMinuteToTime.SelectedValue, PriceToTime) Then
                validToTime.InnerHtml = PriceToTime
                Exit Sub
            End If

            ' Nothing is updated or redirected unless PriceGroupID is numeric. Otherwise the page
            ' simply re-renders.
            If Not Request.QueryString("PriceGroupID") Is Nothing And IsNumeric(Request.QueryString("PriceGroupID")) = True Then
                Dim FromToDate As String = ""
                Dim ToToDate As String = ""
                ' As in save, the update needs a complete start date. An incomplete one skips the
                ' update, but the redirect still happens because it sits outside this block.
                If Request.Form("FromDate_Day") <> "" And Request.Form("FromDate_Month") <> "" And Request.Form("FromDate_Year") <> "" Then
                    FromToDate = Request.Form("FromDate_Day") & "/" & Request.Form("FromDate_Month") & "/" & Request.Form("FromDate_Year")
                    If Request.Form("ToDate_Day") <> "" And Request.Form("ToDate_Month") <> "" And Request.Form("ToDate_Year") <> "" Then
                        ToToDate = Request.Form("ToDate_Day") & "/" & Request.Form("ToDate_Month") & "/" & Request.Form("ToDate_Year")
                    End If
                    ClsPromotion.UpdatePromotion(objCnn, objDB, CInt(Request.QueryString("PriceGroupID")), txtPromoName.Text, FromToDate, ToToDate, PriceFromTime, PriceToTime, ckWeeklyString, ckMonthlyString, RdoActivated.SelectedValue, RdoAllowOtherPromo.SelectedValue, RdoAllowOtherPromoSameLV.SelectedValue, Session("staffID"))
                End If

                Response.Redirect("promotion_setup.aspx")

            End If

        Catch ex As Exception
            ErrorMsg.InnerHtml = ex.ToString
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection that Page_Load opened. It runs after rendering, so every database call
    ''' in the request has already finished.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub

    ''' <summary>
    ''' Loads captions from Resources\Language02.xml under the application's physical path for the
    ''' session language. Each group is requested by numeric ids, and its entries are applied by
    ''' position. The outer Try swallows any failure, so once one group fails, all later captions
    ''' keep their markup text.
    ''' </summary>
    Public Sub SetLanguage()
        Try
            Dim Lang_Data As New List(Of pRoMiSeLanguage.Language_Data)
            Dim strXMLFile As String = "Language02.xml"
            Dim DirXMLFile As String = Request.PhysicalApplicationPath
            DirXMLFile &= "\Resources\"
            DirXMLFile &= strXMLFile
            Lang_Data = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10001, 999, -1, Session("LangID"), DirXMLFile)
            lb99.Text = Lang_Data(0).Lang

            ' Entry n goes to the label named "lb" & n. Each assignment has its own Try, so a
            ' missing label is skipped rather than stopping the loop.
            Lang_Data = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10002, 1, -1, Session("LangID"), DirXMLFile)
            Dim _Label As Label

            For z = 0 To Lang_Data.Count - 1
                _Label = PromotionSetup.FindControl("lb" & z)
                Try
                    _Label.Text = Lang_Data(z).Lang.ToString
                Catch ex As Exception
                End Try
            Next

            ' Weekly checkbox captions are assigned by index. Any entries beyond the number of
            ' checkboxes fail inside the inner Try and are ignored.
            Lang_Data = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(7, 1, -1, Session("LangID"), DirXMLFile)
            For z = 0 To Lang_Data.Count - 1
                Try
                    ckWeekly.Items(z).Text = Lang_Data(z).Lang.ToString
                Catch ex As Exception
                End Try
            Next

            ' The three recurrence radio buttons take entries 0, 1 and 2 of this group in a fixed
            ' order.
            Lang_Data = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10002, 2, -1, Session("LangID"), DirXMLFile)
            WeeklyOption.Text = Lang_Data(0).Lang
            MonthOption.Text = Lang_Data(1).Lang
            NoneOption.Text = Lang_Data(2).Lang

            ' The same list of captions is applied by position to all three radio lists, so their
            ' items must share one order.
            Lang_Data = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(1, 1, -1, Session("LangID"), DirXMLFile)
            For z = 0 To Lang_Data.Count - 1
                Try
                    RdoAllowOtherPromo.Items(z).Text = Lang_Data(z).Lang.ToString
                    RdoAllowOtherPromoSameLV.Items(z).Text = Lang_Data(z).Lang.ToString
                    RdoActivated.Items(z).Text = Lang_Data(z).Lang.ToString
                Catch ex As Exception
                End Try
            Next

            ' Entries 0, 1 and 2 of this group become the captions of the Save, Cancel and Edit
            ' buttons.
            Lang_Data = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(2, 1, -1, Session("LangID"), DirXMLFile)
            btSavePromo.Text = Lang_Data(0).Lang
            btCancel.Text = Lang_Data(1).Lang
            btEditPromo.Text = Lang_Data(2).Lang
        Catch ex As Exception
        End Try

    End Sub

End Class
