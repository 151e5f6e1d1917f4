Imports System.IO
Imports System.Web
Imports MySql.Data.MySqlClient

Namespace BackOfficeClass.Configuration
    Public Class CPreferences
        Public Function PropertyInfo(ByVal PropertyID As Integer, ByVal objCnn As MySqlConnection) As DataTable
            Dim Cmd As New MySqlCommand("SELECT * FROM property WHERE PropertyID = @PropertyID", objCnn)
            Cmd.Parameters.AddWithValue("@PropertyID", PropertyID)
            Dim Data As New DataTable
            Data.Load(Cmd.ExecuteReader())
            Return Data
        End Function

        ''' <summary>
        ''' The entries of Resources/Language02.xml with that ID and group (every item where Item is
        ''' -1) in every language, as rows of LangID, Item and Lang in item order.
        ''' </summary>
        Public Function GetLangData(ByVal ID As Integer, ByVal Group As Integer, ByVal Item As Integer, ByVal Request As HttpRequest) As DataTable
            Dim Data As New DataTable
            Data.Columns.Add("LangID", GetType(Integer))
            Data.Columns.Add("Item", GetType(Integer))
            Data.Columns.Add("Lang", GetType(String))
            For Each Entry As XElement In XDocument.Load(Path.Combine(Request.PhysicalApplicationPath, "Resources", "Language02.xml")).Root.Elements
                If Entry.@ID = ID And Entry.@Group = Group And (Item = -1 Or Entry.@Item = Item) Then
                    Data.Rows.Add(Entry.@LangID, Entry.@Item, Entry.Value)
                End If
            Next
            Data.DefaultView.Sort = "LangID, Item"
            Return Data.DefaultView.ToTable()
        End Function

        ''' <summary>
        ''' Returns the languages table and sets sb to one link a language, to URL with its ToLangID.
        ''' The page passes Nothing, 0, 1 and -1 to the parameters that it does not use.
        ''' </summary>
        Public Function GetLang(ByRef sb As String, ByVal LinkClass As String, ByVal URL As String, ByVal Mode As Integer, ByVal ShowAll As Integer, ByVal Item As Integer, ByVal Request As HttpRequest, ByVal objCnn As MySqlConnection) As DataTable
            Dim Data As New DataTable
            Data.Load(New MySqlCommand("SELECT * FROM languages ORDER BY LangID", objCnn).ExecuteReader())
            For Each Row As DataRow In Data.Rows
                sb &= "<a href=""" & HttpUtility.HtmlAttributeEncode(URL & "&ToLangID=" & Row("LangID")) & """>" & HttpUtility.HtmlEncode(Row("LangName")) & "</a> "
            Next
            Return Data
        End Function
    End Class

    Public Class CCategory
    End Class
End Namespace
