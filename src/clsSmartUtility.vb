' Shared helpers of the control panel: settings from Web.config, dates and numbering.
Public Class clsSmartUtility
    Public Shared Function GetConnectionString() As String
        Return ConfigurationManager.ConnectionStrings("ConnectionString").ConnectionString
    End Function

    Public Shared Function GetCPTheme() As String
        Return ConfigurationManager.AppSettings("CPTheme")
    End Function

    Public Shared Function ConvertToClientDateFormat(ByVal strDate As String, ByVal strFormat As String) As String
        Return CDate(strDate).ToString(strFormat)
    End Function

    ' The highest value of the column + 1, or 1 when the table is empty. The page passes Nothing
    ' for the last three arguments.
    Public Shared Function GetMaxNumber(ByVal conObj As OdbcConnection, ByVal otran As OdbcTransaction, ByVal strTable As String, ByVal strColumn As String, ByVal arg1 As Object, ByVal arg2 As Object, ByVal arg3 As Object) As Integer
        Dim cmd As New OdbcCommand("SELECT COALESCE(MAX(" & strColumn & "), 0) + 1 FROM " & strTable, conObj, otran)
        Return Convert.ToInt32(cmd.ExecuteScalar())
    End Function
End Class
