Imports System.Net
Imports MySql.Data.MySqlClient
Imports ClsPromotions

''' <summary>
''' One test a job of the page, through the site that ./start serves.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' Every test drives this one page, relative to the client's base address.
    ''' </summary>
    Const Page As String = "Promotion_Price_Edit.aspx"

    ''' <summary>A promotion's fields as a browser posts them, with the button pressed.</summary>
    Shared Function Promotion(ByVal Name As String, ByVal Button As String) As Dictionary(Of String, String)
        ' The day, month and year fields are the date control's three selects. Minutes are posted
        ' with a leading colon, so hour 9 and ":5" are expected back as 9:5. Weekly boxes 1 and 5
        ' post the values 2 and 6, which are expected stored as "2,6". The pressed button is
        ' posted as a field of its own name.
        Return New Dictionary(Of String, String) From {{"txtPromoName", Name}, {"FromDate_Day", "5"}, {"FromDate_Month", "3"}, {"FromDate_Year", "2026"}, {"ToDate_Day", "10"}, {"ToDate_Month", "4"}, {"ToDate_Year", "2026"},
            {"ddlHourFromTime", "9"}, {"ddlMinuteFromTime", ":5"}, {"ddlHourToTime", "21"}, {"ddlMinuteToTime", ":30"}, {"Repeat", "WeeklyOption"}, {"ckWeekly$1", "2"}, {"ckWeekly$5", "6"},
            {"RdoAllowOtherPromo", "1"}, {"RdoAllowOtherPromoSameLV", "0"}, {"RdoActivated", "0"}, {"RdoAmountType", "3"}, {Button, Button}}
    End Function

    ''' <summary>The stored row of that name, or Nothing.</summary>
    Shared Function Stored(ByVal Name As String) As DataRow
        ' Each lookup opens its own connection, apart from the page's, and the Using block
        ' disposes it.
        Using objCnn As New MySqlConnection(RuleTests.Database)
            objCnn.Open()
            Dim Cmd As New MySqlCommand("SELECT PriceGroupID FROM promotionpricegroup WHERE PromotionPriceName = @Name", objCnn)
            Cmd.Parameters.AddWithValue("@Name", Name)
            ' ExecuteScalar gives Nothing when no row has this name, which lets a test assert that
            ' nothing was saved.
            Dim ID As Object = Cmd.ExecuteScalar()
            Return If(ID Is Nothing, Nothing, ClsPromotion.GetPromotionPriceGroupForEdit(objCnn, Nothing, ID).Rows(0))
        End Using
    End Function

    ''' <summary>Saves a new promotion through the page and returns its stored row.</summary>
    Shared Function SaveNew(ByVal Browser As Client) As DataRow
        ' The GUID keeps tests and repeated runs from finding each other's rows by name.
        Dim Name As String = "Job " & Guid.NewGuid().ToString()
        ' This GET loads the form first, so the following post carries its hidden fields.
        Browser.Send(Page)
        ' A successful save answers with a redirect to the list. The client does not follow
        ' redirects, so the Location header is checked directly.
        Assert.Equal("/promotion_setup.aspx", Browser.Send(Page, Promotion(Name, "btSavePromo")).Headers.Location.OriginalString)
        Return Stored(Name)
    End Function

    <Fact>
    Public Sub NewFormShowsTheSessionLanguageAndToday()
        ' A client made without a language never signs in, so no language-1 caption may appear.
        Dim Browser As New Client
        Browser.Send(Page)
        Assert.DoesNotContain("ชื่อโปรโมชั่น", Browser.Html)
        Browser = New Client(1)
        Browser.Send(Page)
        Assert.Contains("<span id=""lb0"">ชื่อโปรโมชั่น</span>", Browser.Html)
        Assert.Contains("<select name=""FromDate_Day""><option value="""">วัน</option>", Browser.Html)
        ' The lazy match finds the first selected option after the day select, which must be
        ' today's day.
        Assert.Matches("FromDate_Day.*?<option value=""" & Now.Day & """ selected>", Browser.Html)
        Assert.Contains("value=""NoneOption"" checked=""checked""", Browser.Html)
        ' A new form offers only saving, so the edit button is absent.
        Assert.DoesNotContain("btEditPromo", Browser.Html)
    End Sub

    <Fact>
    Public Sub LanguageLinkSwitchesTextsAndKeepsThePromotion()
        Dim Browser As New Client(1)
        Dim ID As Integer = SaveNew(Browser)("PriceGroupID")
        Browser.Send(Page & "?PriceGroupID=" & ID)
        ' This follows the page's link to language 2. The href is HTML-attribute-encoded, so its
        ' ampersand is decoded before sending. The page must then keep the same promotion in edit
        ' mode with English captions.
        Browser.Send(WebUtility.HtmlDecode(Text.RegularExpressions.Regex.Match(Browser.Html, "href=""([^""]*ToLangID=2)""").Groups(1).Value))
        Assert.Contains("<span id=""lb0"">Promotion Name</span>", Browser.Html)
        Assert.Contains("value=""Edit"" id=""btEditPromo""", Browser.Html)
    End Sub

    <Fact>
    Public Sub SaveStoresTheRowUnlessATimeIsHalfChosen()
        Dim Row As DataRow = SaveNew(New Client(1))
        ' Each expected value follows from the posted fields: weekly boxes give "2,6", the monthly
        ' string is empty, Activated is 0, AllowOtherPromo is 1, AllowOtherPromoSameLV is 0, the
        ' amount type is 3, and the staff ID 7 comes from the sign-in.
        Assert.Equal({"2026-03-05", "2026-04-10", "9:5", "21:30", "2,6", "", "0", "1", "0", "3", "7"}, {Format(Row("PriceFromDate"), "yyyy-MM-dd"), Format(Row("PriceToDate"), "yyyy-MM-dd"), Row("PriceFromTime").Hour & ":" & Row("PriceFromTime").Minute, Row("PriceToTime").Hour & ":" & Row("PriceToTime").Minute,
            Row("WeeklyString"), Row("MonthlyString").ToString, CStr(Row("Activated")), CStr(Row("AllowOtherPromo")), CStr(Row("AllowOtherPromoSameLV")), CStr(Row("AmountType")), CStr(Row("StaffID"))})

        Dim Browser As New Client(1)
        Browser.Send(Page)
        Dim Fields As Dictionary(Of String, String) = Promotion("Half " & Guid.NewGuid().ToString(), "btSavePromo")
        ' Clearing only the To minute leaves the To time half chosen, which must fail validation
        ' and store nothing.
        Fields("ddlMinuteToTime") = ""
        Browser.Send(Page, Fields)
        Assert.Contains("<span id=""validToTime"" style=""color:red"">เวลาไม่ถูกต้อง</span>", Browser.Html)
        Assert.Null(Stored(Fields("txtPromoName")))
    End Sub

    <Fact>
    Public Sub EditLoadShowsTheStoredValues()
        Dim Browser As New Client(2)
        Dim Row As DataRow = SaveNew(Browser)
        Browser.Send(Page & "?PriceGroupID=" & Row("PriceGroupID"))
        ' The stored month must show by its name and the minute ":5" and hour 21 must be
        ' reselected. Weekly box 5 and the weekly option must be checked. The amount type radio
        ' must show 3 but be disabled.
        For Each Shown As String In {"value=""" & Row("PromotionPriceName") & """ name=""txtPromoName""", "<option value=""4"" selected>April", "selected=""selected"" value="":5""", "selected=""selected"" value=""21""",
                                     "name=""ckWeekly$5"" checked=""checked""", "value=""WeeklyOption"" checked=""checked""", "name=""RdoActivated"" value=""0"" checked", "disabled=""disabled"" value=""3"" checked", "id=""btEditPromo"""}
            Assert.Contains(Shown, Browser.Html)
        Next
        ' An edit form offers Edit instead of Save.
        Assert.DoesNotContain("btSavePromo", Browser.Html)
    End Sub

    <Fact>
    Public Sub EditSaveUpdatesTheRowAndKeepsTheAmountType()
        Dim Browser As New Client(2)
        Dim ID As Integer = SaveNew(Browser)("PriceGroupID")
        Browser.Send(Page & "?PriceGroupID=" & ID)
        Dim Fields As Dictionary(Of String, String) = Promotion("Edited " & Guid.NewGuid().ToString(), "btEditPromo")
        Fields.Remove("ckWeekly$1") : Fields.Remove("ckWeekly$5") : Fields.Remove("RdoAmountType")
        ' The repeat switches to monthly, with boxes 0 and 14 posting 1 and 15, and no amount type
        ' is posted. So the weekly string must read back empty, the monthly string must be "1,15",
        ' and the amount type must stay 3.
        Fields("Repeat") = "MonthOption" : Fields("ckMonthly$0") = "1" : Fields("ckMonthly$14") = "15"
        Assert.Equal("/promotion_setup.aspx", Browser.Send(Page & "?PriceGroupID=" & ID, Fields).Headers.Location.OriginalString)
        Dim Row As DataRow = Stored(Fields("txtPromoName"))
        Assert.Equal({ID, "", "1,15", "3", "7"}, {Row("PriceGroupID"), Row("WeeklyString").ToString, Row("MonthlyString"), CStr(Row("AmountType")), CStr(Row("StaffID"))})

        ' A stored group ID below zero is edited the same way.
        Using objCnn As New MySqlConnection(RuleTests.Database)
            objCnn.Open()
            ' This moves the saved row to ID -1, first deleting any row left at -1 by an earlier
            ' run, so the edit below must change that row and keep its ID.
            Dim Cmd As New MySqlCommand("DELETE FROM promotionpricegroup WHERE PriceGroupID = -1; UPDATE promotionpricegroup SET PriceGroupID = -1 WHERE PriceGroupID = @ID", objCnn)
            Cmd.Parameters.AddWithValue("@ID", ID)
            Cmd.ExecuteNonQuery()
        End Using
        Browser.Send(Page & "?PriceGroupID=-1")
        Fields("txtPromoName") = "Edited " & Guid.NewGuid().ToString()
        ' The null-conditional keeps a missing redirect from throwing, so a failed save shows up
        ' as an unequal value instead.
        Assert.Equal("/promotion_setup.aspx", Browser.Send(Page & "?PriceGroupID=-1", Fields).Headers.Location?.OriginalString)
        Assert.Equal(-1, Stored(Fields("txtPromoName"))("PriceGroupID"))
    End Sub

    <Fact>
    Public Sub CancelGoesBackToTheList()
        Dim Browser As New Client(1)
        Browser.Send(Page)
        ' Cancel posts a full set of fields, yet it must only redirect back.
        Assert.Equal("/promotion_setup.aspx", Browser.Send(Page, Promotion("Cancelled", "btCancel")).Headers.Location.OriginalString)
    End Sub
End Class
