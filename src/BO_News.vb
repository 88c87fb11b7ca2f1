' The News page's data layer: the rows of tblNews, read and written through the page's
' connection. Writes run inside the page's transaction; dates typed in the form are read in
' the site's culture (Web.config).
Public Class BO_News
    ''' <summary>
    ''' Each command NewsTable builds reads Connection and Transaction at the moment it is built.
    ''' Both must therefore be set before the first call, and a later change affects only later
    ''' commands.
    ''' </summary>
    Public Connection As OdbcConnection
    Public Transaction As OdbcTransaction
    ''' <summary>
    ''' Built with a reference back to this object, so it always uses the owner's current Connection
    ''' and Transaction.
    ''' </summary>
    Public ReadOnly tblNews As NewsTable

    Public Sub New()
        tblNews = New NewsTable(Me)
    End Sub

    Public Class NewsTable
        Private ReadOnly _owner As BO_News

        Public Sub New(ByVal owner As BO_News)
            _owner = owner
        End Sub

        Public Function GetData() As DataTable
            ' This returns every row of every Type, in ascending NewsID order.
            Return Fill(Command("SELECT * FROM tblNews ORDER BY NewsID"))
        End Function

        Public Function GetDatabyKey(ByVal NewsID As Integer) As DataTable
            ' When no row has that NewsID, the DataTable comes back with no rows rather than
            ' Nothing.
            Return Fill(Command("SELECT * FROM tblNews WHERE NewsID = ?", NewsID))
        End Function

        Public Sub InsertRow(ByVal NewsID As Object, ByVal Heading As Object, ByVal Detail As Object, ByVal NewsDate As Object, ByVal IsActive As Object, ByVal DatePosted As Object, ByVal NewsImage As Object, ByVal Type As Object)
            ' ODBC binds the ? marks by position, so the values must stay in column order. If
            ' CDate or CBool cannot convert a value, they throw before the statement runs, so
            ' nothing is written.
            Command("INSERT INTO tblNews (NewsID, Heading, Detail, NewsDate, IsActive, DatePosted, NewsImage, Type) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                    NewsID, Heading, Detail, CDate(NewsDate), CBool(IsActive), CDate(DatePosted), NewsImage, Type).ExecuteNonQuery()
        End Sub

        Public Sub UpdateRow(ByVal NewsID As Object, ByVal Heading As Object, ByVal Detail As Object, ByVal NewsDate As Object, ByVal IsActive As Object, ByVal DatePosted As Object, ByVal NewsImage As Object, ByVal Type As Object, ByVal Original_NewsID As Object)
            ' NewsID is set last and Original_NewsID finds the row, so the key itself can change.
            ' The values follow the ? order: the eight SET values, then the WHERE value.
            Command("UPDATE tblNews SET Heading = ?, Detail = ?, NewsDate = ?, IsActive = ?, DatePosted = ?, NewsImage = ?, Type = ?, NewsID = ? WHERE NewsID = ?",
                    Heading, Detail, CDate(NewsDate), CBool(IsActive), CDate(DatePosted), NewsImage, Type, NewsID, Original_NewsID).ExecuteNonQuery()
        End Sub

        Public Sub DeleteRow(ByVal NewsID As Object)
            ' The affected-row count is ignored, so deleting an id that does not exist writes
            ' nothing and raises no error.
            Command("DELETE FROM tblNews WHERE NewsID = ?", NewsID).ExecuteNonQuery()
        End Sub

        Private Function Fill(ByVal cmd As OdbcCommand) As DataTable
            Dim dtb As New DataTable
            ' Fill opens a closed connection and closes it again afterwards, and uses an already
            ' open one as it is.
            Dim adapter As New OdbcDataAdapter(cmd)
            adapter.Fill(dtb)
            Return dtb
        End Function

        ' The statement on the page's connection, in its transaction once the page has begun one.
        Private Function Command(ByVal sql As String, ByVal ParamArray values() As Object) As OdbcCommand
            ' A Transaction of Nothing runs the statement outside any transaction.
            Dim cmd As New OdbcCommand(sql, _owner.Connection, _owner.Transaction)
            For Each value As Object In values
                ' The names p0, p1, … only keep the parameters distinct, because ODBC matches
                ' parameters by their order.
                cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, value)
            Next
            Return cmd
        End Function
    End Class
End Class
