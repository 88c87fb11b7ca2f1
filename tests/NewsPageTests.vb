' The News page's jobs, run against the site that start.sh serves, with requests as a browser
' sends them. Each test first sets tblNews through the database the site uses.
Public Class NewsPageTests
    ''' <summary>
    ''' Every test needs the site listening at this address.
    ''' </summary>
    Private Const PageUrl As String = "http://127.0.0.1:8080/ControlPanel/News.aspx"
    ''' <summary>
    ''' The content placeholder prefixes each control's posted field name with this, so it is joined
    ''' with the control IDs.
    ''' </summary>
    Private Const Field As String = "ctl00$ContentPlaceHolder1$"
    ''' <summary>
    ''' The path climbs four levels from the test output folder to the site's Web.config, so the
    ''' tests and the site share one database. First throws if the entry is missing.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String =
        XDocument.Load(Path.Combine(AppContext.BaseDirectory, "../../../../src/Web.config")) _
            .Descendants("add").First(Function(e) e.@name = "ConnectionString").@connectionString
    ''' <summary>
    ''' Redirects are not followed, so a test can read the Location of the redirect sent after a
    ''' save.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})

    <Fact>
    Public Sub ListShowsTheRowsOfTypeF()
        ' Two rows of type F and one of type N give ids 1 and 2 in the list, and id 3 is absent.
        SetRows("F", "F", "N")
        Dim html As String = GetPage(PageUrl)
        Assert.Equal({"1", "2"}, EditIds(html))
        Assert.Contains("src=""../NewsImages/image1.png""", html)
        ' There is one confirm prompt per listed row. The quotes show as &quot; because the
        ' attribute is HTML-encoded.
        Assert.Equal(2, Regex.Matches(html, "onclick=""return confirm\(&quot;Are you sure you want to delete record&quot;\);""").Count)
        Assert.Equal("Insert", Inputs(html)(Field & "btnSubmit"))
        ' An empty table shows the grid's empty-data text.
        SetRows()
        Assert.Contains("No Records", GetPage(PageUrl))
    End Sub

    <Fact>
    Public Sub PagingShowsSevenRowsAPage()
        ' Nine rows give ids 1–7 on the first page, and ids 8 and 9 after the Page$2 postback.
        SetRows("F", "F", "F", "F", "F", "F", "F", "F", "F")
        Dim html As String = GetPage(PageUrl)
        Assert.Equal({"1", "2", "3", "4", "5", "6", "7"}, EditIds(html))
        ' These two fields are what __doPostBack sends when a pager link is clicked.
        html = ReadBody(PostBack(html, PageUrl, New Dictionary(Of String, String) From {{"__EVENTTARGET", Field & "gvwList"}, {"__EVENTARGUMENT", "Page$2"}}))
        Assert.Equal({"8", "9"}, EditIds(html))
    End Sub

    <Fact>
    Public Sub InsertStoresTheItemAndItsResizedImage()
        SetRows("F", "N", "F")
        ' Rows 2 and 3 remain, so the new row gets id 4 (the highest id plus 1), not the free id
        ' 1.
        Query("DELETE FROM tblNews WHERE NewsID = 1")
        Dim response As HttpResponseMessage = PostBack(GetPage(PageUrl), PageUrl, New Dictionary(Of String, String) From {
            {Field & "txtTitle", "Opening"}, {Field & "txtDetail", "First line" & vbCrLf & "Second line"},
            {Field & "txtDate", "25/12/2026"}, {Field & "txtPostedDate", "14/12/2026"}, {Field & "btnSubmit", "Insert"}}, Bitmap(800, 10))
        Assert.Equal("/ControlPanel/News.aspx", response.Headers.Location.ToString())
        ' The CR LF in the detail is stored as <br>. The image is named after the new id and keeps
        ' the uploaded file's .bmp extension.
        Assert.Equal({"Opening", "First line<br>Second line", "25/12/2026", "NewsImage_4.bmp", "F"},
                     Query("SELECT Heading, Detail, DATE_FORMAT(NewsDate, '%d/%m/%Y'), NewsImage, Type FROM tblNews WHERE NewsID = 4"))
        Assert.Equal(500, ImageWidth("NewsImage_4.bmp"))
    End Sub

    <Fact>
    Public Sub EditFillsTheFormAndUpdateKeepsTheImage()
        SetRows("F")
        ' With ?id=1 the form shows row 1: <br> turns back into CR LF, the date reads dd/MM/yyyy
        ' and the button says Update.
        Dim html As String = GetPage(PageUrl & "?id=1")
        Dim form As Dictionary(Of String, String) = Inputs(html)
        Assert.Equal({"Heading 1", "Line 1" & vbCrLf & "Line 2", "04/03/2026", "Update"},
                     {form(Field & "txtTitle"), form(Field & "txtDetail"), form(Field & "txtDate"), form(Field & "btnSubmit")})
        ' No file is posted, so NewsImage stays image1.png.
        Dim response As HttpResponseMessage = PostBack(html, PageUrl & "?id=1", New Dictionary(Of String, String) From {{Field & "txtTitle", "Changed"}, {Field & "btnSubmit", "Update"}})
        Assert.Equal("/ControlPanel/News.aspx", response.Headers.Location.ToString())
        Assert.Equal({"Changed", "Line 1<br>Line 2", "image1.png"}, Query("SELECT Heading, Detail, NewsImage FROM tblNews WHERE NewsID = 1"))
        ' A new image replaces the old one; one narrower than 500 px keeps its width.
        PostBack(GetPage(PageUrl & "?id=1"), PageUrl & "?id=1", New Dictionary(Of String, String) From {{Field & "btnSubmit", "Update"}}, Bitmap(300, 10))
        Assert.Equal({"NewsImage_1.bmp"}, Query("SELECT NewsImage FROM tblNews WHERE NewsID = 1"))
        Assert.Equal(300, ImageWidth("NewsImage_1.bmp"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheRow()
        SetRows("F", "F")
        Dim html As String = GetPage(PageUrl)
        ' Match index 1 is the second row's delete link, so row 2 goes and id 1 remains.
        Dim link As String = Regex.Matches(html, "__doPostBack\(&#39;([^&]+lnkDelete)&#39;")(1).Groups(1).Value
        ' The confirm prompt runs only in a browser, so posting the event target deletes at once.
        Dim response As HttpResponseMessage = PostBack(html, PageUrl, New Dictionary(Of String, String) From {{"__EVENTTARGET", link}})
        Assert.Equal("/ControlPanel/News.aspx", response.Headers.Location.ToString())
        Assert.Equal({"1"}, Query("SELECT NewsID FROM tblNews"))
    End Sub

    <Fact>
    Public Sub CancelGoesToTheControlPanel()
        SetRows()
        Dim response As HttpResponseMessage = PostBack(GetPage(PageUrl), PageUrl, New Dictionary(Of String, String) From {{Field & "btnCancel", "Cancel"}})
        Assert.Equal("/ControlPanel/Default.aspx", response.Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub MistakesShowTheirMessageAndSaveNothing()
        SetRows("F")
        ' A detail of 3000 characters is expected to bring the length message.
        Dim html As String = ReadBody(PostBack(GetPage(PageUrl), PageUrl, New Dictionary(Of String, String) From {
            {Field & "txtTitle", "Long"}, {Field & "txtDetail", New String("x"c, 3000)},
            {Field & "txtDate", "25/12/2026"}, {Field & "txtPostedDate", "14/12/2026"}, {Field & "btnSubmit", "Insert"}}))
        Assert.Contains(">Maximum 3000 characters allowed in news detail</span>", html)
        ' Month 31 cannot be read as a date, and the message repeats the typed value.
        html = ReadBody(PostBack(GetPage(PageUrl & "?id=1"), PageUrl & "?id=1", New Dictionary(Of String, String) From {
            {Field & "txtTitle", "Changed"}, {Field & "txtDate", "31/31/2026"}, {Field & "btnSubmit", "Update"}}))
        Assert.Matches("lblMessage"" style=""color:Red;"">[^<]*31/31/2026", html)
        ' Row 1 is still alone and unchanged, so neither rejected post wrote anything.
        Assert.Equal({"1", "Heading 1"}, Query("SELECT NewsID, Heading FROM tblNews"))
    End Sub

    ' Empties tblNews, then adds one row a type: NewsID 1, 2, …, dated 04/03/2026.
    Private Sub SetRows(ByVal ParamArray types() As String)
        Using connection As New OdbcConnection(ConnectionString)
            connection.Open()
            ' Call is needed because a Visual Basic statement cannot begin with New.
            Call New OdbcCommand("DELETE FROM tblNews", connection).ExecuteNonQuery()
            For i As Integer = 1 To types.Length
                ' DatePosted is left out, and the detail holds <br> as the page stores it.
                Dim insert As New OdbcCommand("INSERT INTO tblNews (NewsID, Heading, Detail, NewsDate, IsActive, NewsImage, Type) VALUES (?, ?, 'Line 1<br>Line 2', '2026-03-04', 1, ?, ?)", connection)
                insert.Parameters.AddWithValue("id", i)
                insert.Parameters.AddWithValue("heading", "Heading " & i)
                insert.Parameters.AddWithValue("image", "image" & i & ".png")
                ' The ids run from 1, so the type for row i sits at index i − 1.
                insert.Parameters.AddWithValue("type", types(i - 1))
                insert.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ' Every value of every row that the query returns, as text.
    Private Function Query(ByVal sql As String) As List(Of String)
        Dim values As New List(Of String)
        Using connection As New OdbcConnection(ConnectionString)
            connection.Open()
            Using reader As OdbcDataReader = New OdbcCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    For i As Integer = 0 To reader.FieldCount - 1
                        ' A DBNull value becomes an empty string.
                        values.Add(reader(i).ToString())
                    Next
                End While
            End Using
        End Using
        Return values
    End Function

    Private Function GetPage(ByVal url As String) As String
        ' Result blocks until the page arrives, and an error status throws.
        Return client.GetStringAsync(url).Result
    End Function

    ' The width of a BMP image that the site serves from NewsImages/.
    Private Function ImageWidth(ByVal name As String) As Integer
        ' A BMP's width is a little-endian Int32 at byte 18, after the 14-byte file header and the
        ' 4-byte header-size field.
        Return BitConverter.ToInt32(client.GetByteArrayAsync("http://127.0.0.1:8080/NewsImages/" & name).Result, 18)
    End Function

    Private Function ReadBody(ByVal response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Private Function EditIds(ByVal html As String) As String()
        ' The ids come in the order their edit links appear on the page.
        Return Regex.Matches(html, "href=""News.aspx\?id=(\d+)""").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    ' The form's text, hidden and checked inputs, its text area and its submit buttons, by name.
    Private Function Inputs(ByVal html As String) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(html, "<input [^>]*>")
            ' ToDictionary throws on a repeated attribute name. Values are HTML-decoded, so &amp;
            ' becomes &.
            Dim attributes As Dictionary(Of String, String) = Regex.Matches(tag.Value, "(\w+)=""([^""]*)""").ToDictionary(Function(m) m.Groups(1).Value, Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
            ' And binds tighter than Or, so every input other than a checkbox is kept, and a
            ' checkbox only when checked and not disabled. An input without a type attribute
            ' throws.
            If attributes("type") <> "checkbox" OrElse attributes.ContainsKey("checked") AndAlso Not attributes.ContainsKey("disabled") Then
                ' A kept checkbox is posted as "on".
                values(attributes("name")) = If(attributes("type") = "checkbox", "on", If(attributes.ContainsKey("value"), attributes("value"), ""))
            End If
        Next
        ' The page writes a CR LF right after the opening tag, and a browser drops it. The pattern
        ' consumes it so the value starts at the real text.
        For Each area As Match In Regex.Matches(html, "<textarea [^>]*name=""([^""]*)""[^>]*>\r\n([^<]*)</textarea>")
            values(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value)
        Next
        Return values
    End Function

    ' Posts the form back as a browser does: its inputs, less the submit buttons, with changes,
    ' as multipart, with a file for the image upload when one is given.
    Private Function PostBack(ByVal html As String, ByVal url As String, ByVal changes As Dictionary(Of String, String), Optional ByVal image As Byte() = Nothing) As HttpResponseMessage
        Dim values As Dictionary(Of String, String) = Inputs(html)
        ' A browser sends only the button that was clicked, so the caller supplies it in changes.
        values.Remove(Field & "btnSubmit")
        values.Remove(Field & "btnCancel")
        Dim content As New MultipartFormDataContent()
        ' Form values named in changes are skipped, and the changes are added after, so they take
        ' their place.
        For Each pair As KeyValuePair(Of String, String) In values.Where(Function(p) Not changes.ContainsKey(p.Key)).Concat(changes)
            content.Add(New StringContent(pair.Value), pair.Key)
        Next
        If image IsNot Nothing Then
            ' The file name supplies the .bmp extension that the saved image keeps.
            content.Add(New ByteArrayContent(image), Field & "fupImage", "picture.bmp")
        End If
        Return client.PostAsync(url, content).Result
    End Function

    ' A grey 24-bit BMP image of the given size.
    Private Function Bitmap(ByVal width As Integer, ByVal height As Integer) As Byte()
        ' BMP rows are padded to 4 bytes: a width of 1 gives 3 bytes, rounded up to 4; 300 gives
        ' 900 and 800 gives 2400, both unchanged.
        Dim rowSize As Integer = ((width * 3 + 3) \ 4) * 4
        Using stream As New MemoryStream(), writer As New BinaryWriter(stream)
            writer.Write("BM".ToCharArray())
            ' These are the file size, the reserved field 0, the pixel offset 54 (14 + 40), the
            ' info-header size 40, the width and the height. A positive height means rows are
            ' stored bottom-up.
            For Each value As Integer In {54 + rowSize * height, 0, 54, 40, width, height}
                writer.Write(value)
            Next
            ' One colour plane, 24 bits a pixel.
            writer.Write(CShort(1))
            writer.Write(CShort(24))
            ' No compression, the pixel data size, two resolutions of 0, and no palette.
            For Each value As Integer In {0, rowSize * height, 0, 0, 0, 0}
                writer.Write(value)
            Next
            ' Every byte, padding included, is 128, which gives a mid grey.
            writer.Write(Enumerable.Repeat(CByte(128), rowSize * height).ToArray())
            writer.Flush()
            Return stream.ToArray()
        End Using
    End Function
End Class
