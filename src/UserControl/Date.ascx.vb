Imports System.Globalization

''' <summary>
''' A date picked in three plain selects, posted as FormName_Day, FormName_Month and FormName_Year.
''' </summary>
Public Class UserControl_Date
    Inherits System.Web.UI.UserControl

    Public Property YearType As Integer
    Public Property FormName As String
    Public Property StartYear As Integer
    Public Property EndYear As Integer
    Public Property LangID As Integer
    Public Property Lang_Data As DataTable
    Public Property Culture As String
    Public Property SelectedDay As Integer
    Public Property SelectedMonth As Integer
    Public Property SelectedYear As Integer

    ''' <summary>
    ''' The options of the day (0), month (1) or year (2) select: an empty one captioned from
    ''' Lang_Data in LangID, then the values, months named in Culture and years from this year less
    ''' StartYear to this year plus EndYear. The first request chooses the Selected value; a
    ''' postback keeps the posted one.
    ''' </summary>
    Protected Function Options(ByVal Part As Integer) As String
        Dim Chosen As String = CStr(Choose(Part + 1, SelectedDay, SelectedMonth, SelectedYear))
        If IsPostBack Then
            Chosen = Request.Form(FormName & Choose(Part + 1, "_Day", "_Month", "_Year"))
        End If
        ' A page that sets nothing (one not signed in) gets selects with no captions.
        Dim Captions() As DataRow = If(Lang_Data Is Nothing, New DataRow() {}, Lang_Data.Select("LangID = " & LangID, "Item"))
        Dim Html As String = "<option value="""">" & If(Captions.Length > Part, Captions(Part)("Lang"), "") & "</option>"
        For Value As Integer = Choose(Part + 1, 1, 1, Now.Year - StartYear) To Choose(Part + 1, 31, 12, Now.Year + EndYear)
            ' Mono's cultures may lack month names (th-TH has none): such a month shows its number.
            Dim Text As String = If(Part = 1, New CultureInfo(If(Culture, "")).DateTimeFormat.GetMonthName(Value), "")
            Html &= "<option value=""" & Value & """" & If(CStr(Value) = Chosen, " selected", "") & ">" & If(Text = "", CStr(Value), Text) & "</option>"
        Next
        Return Html
    End Function
End Class
