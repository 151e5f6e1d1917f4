Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace ClsPromotions
    ''' <summary>
    ''' Promotion price groups. Dates arrive as day/month/year text and times as "H:m" text; an
    ''' empty To date, time, weekly or monthly string is stored as NULL.
    ''' </summary>
    Public Class ClsPromotion
        ''' <summary>
        ''' Shared SET list for both the insert and the update. STR_TO_DATE with '%d/%m/%Y' reads
        ''' the first number as the day and the second as the month, so text 5/3 with a four-digit
        ''' year stores day 5 of month 3. NULLIF turns '' into NULL before STR_TO_DATE sees it, so
        ''' an empty To date is stored as NULL instead of failing to parse. AmountType and
        ''' PriceGroupID are not in this list, so each caller adds the one it needs.
        ''' </summary>
        Const Columns As String = "PromotionPriceName = @Name, PriceFromDate = STR_TO_DATE(@FromDate, '%d/%m/%Y'), PriceToDate = STR_TO_DATE(NULLIF(@ToDate, ''), '%d/%m/%Y'), PriceFromTime = NULLIF(@FromTime, ''), PriceToTime = NULLIF(@ToTime, ''), WeeklyString = NULLIF(@Weekly, ''), MonthlyString = NULLIF(@Monthly, ''), Activated = @Activated, AllowOtherPromo = @AllowOtherPromo, AllowOtherPromoSameLV = @AllowOtherPromoSameLV, StaffID = @StaffID"

        ''' <summary>
        ''' The times are read back as DATETIME on today's date, so that they come back as dates.
        ''' </summary>
        Public Shared Function GetPromotionPriceGroupForEdit(ByVal objCnn As MySqlConnection, ByVal objDB As CDBUtil, ByVal PriceGroupID As Integer) As DataTable
            ' A time that is NULL in the table stays DBNull after the cast, so callers must check
            ' for DBNull before reading Hour or Minute.
            Dim Cmd As New MySqlCommand("SELECT PriceGroupID, PromotionPriceName, PriceFromDate, PriceToDate, CAST(PriceFromTime AS DATETIME) AS PriceFromTime, CAST(PriceToTime AS DATETIME) AS PriceToTime, WeeklyString, MonthlyString, Activated, AllowOtherPromo, AllowOtherPromoSameLV, AmountType, StaffID FROM promotionpricegroup WHERE PriceGroupID = @PriceGroupID", objCnn)
            Cmd.Parameters.AddWithValue("@PriceGroupID", PriceGroupID)
            Dim Data As New DataTable
            ' An unknown ID gives an empty table, so callers that index Rows(0) need an ID that
            ' exists.
            Data.Load(Cmd.ExecuteReader())
            Return Data
        End Function

        Public Shared Sub InsertPromotion(ByVal objCnn As MySqlConnection, ByVal objDB As CDBUtil, ByVal PromotionName As String, ByVal FromDate As String, ByVal ToDate As String, ByVal FromTime As String, ByVal ToTime As String, ByVal WeeklyString As String, ByVal MonthlyString As String, ByVal Activated As String, ByVal AllowOtherPromo As String, ByVal AllowOtherPromoSameLV As String, ByVal StaffID As Integer, ByVal AmountType As Integer)
            ' The 0 fills the PriceGroupID slot, which the INSERT text never uses. It is still
            ' needed so that every later value lines up with the name list in Save.
            Save("INSERT INTO promotionpricegroup SET AmountType = @AmountType, " & Columns, objCnn, 0, AmountType, PromotionName, FromDate, ToDate, FromTime, ToTime, WeeklyString, MonthlyString, Activated, AllowOtherPromo, AllowOtherPromoSameLV, StaffID)
        End Sub

        ''' <summary>
        ''' The amount type is left as it is stored.
        ''' </summary>
        Public Shared Sub UpdatePromotion(ByVal objCnn As MySqlConnection, ByVal objDB As CDBUtil, ByVal PriceGroupID As Integer, ByVal PromotionName As String, ByVal FromDate As String, ByVal ToDate As String, ByVal FromTime As String, ByVal ToTime As String, ByVal WeeklyString As String, ByVal MonthlyString As String, ByVal Activated As String, ByVal AllowOtherPromo As String, ByVal AllowOtherPromoSameLV As String, ByVal StaffID As Integer)
            ' The 0 fills the AmountType slot, and the UPDATE text never references @AmountType,
            ' so the stored amount type is untouched. PriceGroupID here picks the row to change.
            Save("UPDATE promotionpricegroup SET " & Columns & " WHERE PriceGroupID = @PriceGroupID", objCnn, PriceGroupID, 0, PromotionName, FromDate, ToDate, FromTime, ToTime, WeeklyString, MonthlyString, Activated, AllowOtherPromo, AllowOtherPromoSameLV, StaffID)
        End Sub

        ''' <summary>
        ''' Values are bound by position to the thirteen names below, so callers pass PriceGroupID,
        ''' then AmountType, then the eleven column values in that order. Fewer values raise an
        ''' index error, and extra values are ignored.
        ''' </summary>
        Private Shared Sub Save(ByVal SQL As String, ByVal objCnn As MySqlConnection, ByVal ParamArray Values() As Object)
            Dim Names() As String = {"@PriceGroupID", "@AmountType", "@Name", "@FromDate", "@ToDate", "@FromTime", "@ToTime", "@Weekly", "@Monthly", "@Activated", "@AllowOtherPromo", "@AllowOtherPromoSameLV", "@StaffID"}
            Dim Cmd As New MySqlCommand(SQL, objCnn)
            For i As Integer = 0 To Names.Length - 1
                ' AddWithValue takes each parameter's type from its value, so dates and times go
                ' in as the raw strings and the SQL converts them.
                Cmd.Parameters.AddWithValue(Names(i), Values(i))
            Next
            ' The command runs on the caller's open connection, and nothing here closes it, so the
            ' caller keeps ownership.
            Cmd.ExecuteNonQuery()
        End Sub
    End Class
End Namespace
