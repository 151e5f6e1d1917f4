Namespace pRoMiSeLanguage
    Public Class Language_Data
        Public Property Lang As String
    End Class

    Public Class pRoMiSeLanguage
        ''' <summary>
        ''' The entries of the XML file with that ID and group in that language (every item where
        ''' Item is -1), in item order.
        ''' </summary>
        Public Shared Function ListLangInfo(ByVal ID As Integer, ByVal Group As Integer, ByVal Item As Integer, ByVal LangID As Integer, ByVal XMLFile As String) As List(Of Language_Data)
            Return (From Entry In XDocument.Load(XMLFile).Root.Elements
                    Where Entry.@ID = ID And Entry.@Group = Group And Entry.@LangID = LangID And (Item = -1 Or Entry.@Item = Item)
                    Order By CInt(Entry.@Item)
                    Select New Language_Data With {.Lang = Entry.Value}).ToList()
        End Function
    End Class
End Namespace
