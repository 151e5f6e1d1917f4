Imports System.Configuration
Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl
    Public Class CDBUtil
        ''' <summary>
        ''' Opens a connection with the connection string "POS" of Web.config.
        ''' </summary>
        Public Function EstablishConnection() As MySqlConnection
            ' Each call opens a new connection that the caller must close or dispose. If the "POS"
            ' entry is missing, reading ConnectionString on it fails with a null reference.
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POS").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function
    End Class
End Namespace

Namespace POSMySQL.GlobalFunctions
    Public Class UtilityFunction
        Public Function GetCultureByLangID(ByVal LangID As Integer, ByVal objCnn As MySqlConnection) As String
            Dim Cmd As New MySqlCommand("SELECT CultureName FROM languages WHERE LangID = @LangID", objCnn)
            Cmd.Parameters.AddWithValue("@LangID", LangID)
            ' When no language row matches, ExecuteScalar yields Nothing and so does this
            ' function. A NULL CultureName comes back as DBNull, which CStr cannot convert.
            Return CStr(Cmd.ExecuteScalar())
        End Function
    End Class

    Public Class DefaultText
    End Class

    Public Class MyDateTime
    End Class

    Public Class FormatText
    End Class
End Namespace
