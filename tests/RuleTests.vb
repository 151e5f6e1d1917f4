Imports System.IO
Imports MySql.Data.MySqlClient
Imports ClsPromotions

Public Class RuleTests
    ''' <summary>The database that the start command serves; PROMOTION_DB points elsewhere.</summary>
    Public Shared ReadOnly Database As String = If(Environment.GetEnvironmentVariable("PROMOTION_DB"), "server=127.0.0.1;port=3307;database=promotion;user id=promotion;password=promotion;sslmode=none")

    <Fact>
    Public Sub PromotionStoresEmptyValuesAsNullAndKeepsAmountTypeOnUpdate()
        Using objCnn As New MySqlConnection(Database)
            objCnn.Open()
            ' The class is called directly with an empty To date, To time and monthly string,
            ' which must come back as DBNull. The date text gives day 5 of month 3.
            ClsPromotion.InsertPromotion(objCnn, Nothing, "Rule", "5/3/2026", "", "9:5", "", "1,7", "", "0", "1", "0", 7, 3)
            ' LAST_INSERT_ID is kept per connection, so it must run on the same connection as the
            ' insert.
            Dim ID As Integer = New MySqlCommand("SELECT LAST_INSERT_ID()", objCnn).ExecuteScalar()
            Dim Row As DataRow = ClsPromotion.GetPromotionPriceGroupForEdit(objCnn, Nothing, ID).Rows(0)
            Assert.Equal(New Date(2026, 3, 5), Row("PriceFromDate"))
            Assert.Equal("9:5", Row("PriceFromTime").Hour & ":" & Row("PriceFromTime").Minute)
            Assert.True(IsDBNull(Row("PriceToDate")) And IsDBNull(Row("PriceToTime")) And IsDBNull(Row("MonthlyString")))
            Assert.Equal({"1,7", "0", "1", "0", "3", "7"}, {Row("WeeklyString"), CStr(Row("Activated")), CStr(Row("AllowOtherPromo")), CStr(Row("AllowOtherPromoSameLV")), CStr(Row("AmountType")), CStr(Row("StaffID"))})

            ' The update passes an empty From time and weekly string and no amount type. Those two
            ' columns turn NULL while the amount type inserted as 3 survives, and the staff ID
            ' changes to 8.
            ClsPromotion.UpdatePromotion(objCnn, Nothing, ID, "Rule", "5/3/2026", "7/3/2026", "", "21:30", "", "1,15", "1", "0", "1", 8)
            Row = ClsPromotion.GetPromotionPriceGroupForEdit(objCnn, Nothing, ID).Rows(0)
            Assert.Equal(New Date(2026, 3, 7), Row("PriceToDate"))
            Assert.True(IsDBNull(Row("PriceFromTime")) And IsDBNull(Row("WeeklyString")))
            Assert.Equal({"21:30", "1,15", "1", "3", "8"}, {Row("PriceToTime").Hour & ":" & Row("PriceToTime").Minute, Row("MonthlyString"), CStr(Row("Activated")), CStr(Row("AmountType")), CStr(Row("StaffID"))})
        End Using
    End Sub

    <Fact>
    Public Sub ListLangInfoKeepsItemOrderInTheAskedLanguage()
        ' The path climbs from the test output folder to the site's own resource file, so the test
        ' reads the same entries the page uses.
        Dim XMLFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "Resources", "Language02.xml")
        ' Item -1 returns every item of ID 2, group 1 in language 2, ordered by item number.
        Assert.Equal({"Save", "Cancel", "Edit"}, pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(2, 1, -1, 2, XMLFile).Select(Function(Entry) Entry.Lang))
        ' A given item returns only that one entry.
        Assert.Equal({"ไม่ใช่"}, pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(1, 1, 1, 1, XMLFile).Select(Function(Entry) Entry.Lang))
    End Sub

    <Fact>
    Public Sub CheckFormatTimeWantsBothPartsOrNeither()
        Dim Page As New Promotions_Promotion_Price_Edit
        Dim Result As String = Nothing
        ' Both parts empty is valid and yields an empty time, and an hour with a colon-led minute
        ' joins to "9:5". A minute without an hour fails, and the out value then holds the error
        ' text.
        Assert.True(Page.CheckFormatTime("", "", Result) And Result = "")
        Assert.True(Page.CheckFormatTime("9", ":5", Result) And Result = "9:5")
        Assert.False(Page.CheckFormatTime("", ":5", Result))
        Assert.Equal("เวลาไม่ถูกต้อง", Result)
    End Sub
End Class
