Imports System.Data.Odbc
Imports System.IO
Imports System.AppDomain
Imports System.Runtime.InteropServices
Imports System.Reflection.MethodBase

Imports System.Data.OleDb
Imports System.Web.Mail
Imports System.Drawing.Imaging

Partial Class CP_News
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shares conObj through its Connection property, assigned in Page_Load, and shares the
    ''' transaction assigned in each data-changing handler.
    ''' </summary>
    Dim boNews As New BO_News
    ''' <summary>
    ''' Parsed from the "id" query value on every load; the insert path replaces it with a newly
    ''' generated number, and the delete path with the row's hidden field.
    ''' </summary>
    Dim NewsID As Integer
    Dim AdminID As Integer
    Dim CompanyID As Integer

    ''' <summary>
    ''' Opened only inside the delete and submit handlers; their Finally blocks close it again.
    ''' </summary>
    Public conObj As New OdbcConnection(clsSmartUtility.GetConnectionString)

    Private _imageResize As New clsGeneralFunctions
    ''' <summary>
    ''' Width limit passed to ResizeFromStream for every uploaded image.
    ''' </summary>
    Private _max_width As Integer = 500
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        Page.Theme = clsSmartUtility.GetCPTheme()
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init

        ' Implicit conversion: a missing AID gives 0, a non-numeric one throws.
        AdminID = Request.QueryString("AID")

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        boNews.Connection = conObj

        ' The presence of "id" selects edit mode; a non-numeric id makes Convert.ToInt32 throw.
        If Request.QueryString("id") Is Nothing = False Then
            NewsID = Convert.ToInt32(Request.QueryString("id"))

        End If

        If Not IsPostBack Then
            BindNews()
            ' The button caption doubles as the mode flag that btnSubmit_Click reads; it is set
            ' only on the first load and is kept across postbacks by view state.
            If Request.QueryString("id") Is Nothing Then
                btnSubmit.Text = "Insert"
            Else
                btnSubmit.Text = "Update"

                Dim dtbTable As DataTable = New DataTable
                dtbTable = boNews.tblNews.GetDatabyKey(NewsID)
                If dtbTable.Rows.Count = 0 Then
                    ' Redirect ends the response, so Rows(0) below is never read for an unknown
                    ' id.
                    Response.Redirect("News.aspx")
                End If

                txtTitle.Text = dtbTable.Rows(0).Item("Heading").ToString
                ' Stored detail uses <br> for line breaks, so they are turned back into CRLF for
                ' the text box, the reverse of what the submit handler does.
                txtDetail.Text = Replace(dtbTable.Rows(0).Item("Detail").ToString, "<br>", vbCrLf)
                txtDate.Text = clsSmartUtility.ConvertToClientDateFormat(CDate(dtbTable.Rows(0).Item("NewsDate").ToString).ToString, "dd/MM/yyyy")
                chkIsActive.Checked = Convert.ToBoolean(dtbTable.Rows(0).Item("IsActive"))
                ' Holds the current image name so an update without a new upload keeps it.
                hidimage.Value = dtbTable.Rows(0).Item("NewsImage").ToString()
            End If

        End If
    End Sub

    Protected Sub btnInsert_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Sub BindNews()
        Dim dtb As DataTable = New DataTable
        dtb = boNews.tblNews.GetData()
        ' Only rows of type 'F' are listed, matching the "F" that the insert and update paths
        ' write.
        dtb.DefaultView.RowFilter = " type='F'"
        dtb = dtb.DefaultView.ToTable

        gvwList.DataSource = dtb
        gvwList.DataBind()
    End Sub


    Protected Sub gvwList_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs)
        ' The grid does not keep its data across postbacks, so it is refetched for the new page.
        gvwList.PageIndex = e.NewPageIndex
        BindNews()
    End Sub

    Protected Sub gvwList_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs)

        Dim row As GridViewRow = gvwList.Rows(e.RowIndex)

        ' The delete runs in a transaction; on failure it rolls back, shows the message, and skips
        ' the redirect, while Finally still closes the connection.
        conObj.Open()
        Dim otran As OdbcTransaction
        otran = conObj.BeginTransaction
        boNews.Transaction = otran
        Try

            ' The key comes from the row's hidden field, not from the grid's DataKeys.
            NewsID = Convert.ToInt32((CType(row.FindControl("hidID"), HiddenField)).Value)

            boNews.tblNews.DeleteRow(NewsID)


            otran.Commit()

        Catch ex As Exception
            otran.Rollback()
            lblMessage.Visible = True
            lblMessage.Text = ex.Message
            Exit Sub
        Finally
            conObj.Close()
        End Try


        ' Redirecting without "id" reloads the page in insert mode with a fresh list.
        Response.Redirect("News.aspx")

    End Sub
    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim newsdate As String
        Dim dateposted As String
        ' Each CRLF becomes four characters, e.g. "a" CRLF "b" becomes "a<br>b", so line breaks
        ' count more toward the length check below.
        Dim strDetail As String = txtDetail.Text.Replace(vbCrLf, "<br>")

        conObj.Open()
        Dim otran As OdbcTransaction
        otran = conObj.BeginTransaction
        boNews.Transaction = otran
        Try

            newsdate = txtDate.Text
            dateposted = txtPostedDate.Text
            Dim imgname As String = ""
            ' A length of 2999 passes, while 3000 or more aborts and rolls back.
            If Len(strDetail) >= 3000 Then
                Throw New Exception("Maximum 3000 characters allowed in news detail")
            End If
            If btnSubmit.Text = "Insert" Then
                ' The new key is generated on the same connection and transaction as the insert.
                NewsID = clsSmartUtility.GetMaxNumber(boNews.Connection, boNews.Transaction, "tblNews", "NewsID", Nothing, Nothing, Nothing)
                If fupImage.HasFile Then
                    imgname = fupImage.PostedFile.FileName
                    imgname = Mid(imgname, InStrRev(imgname, "\") + 1, Len(imgname))
                    ' For example, ID 12 with photo.JPG gives NewsImage_12.JPG, so every upload
                    ' for one ID produces the same file name.
                    imgname = "NewsImage_" & CStr(NewsID) & System.IO.Path.GetExtension(fupImage.PostedFile.FileName)
                    ' The file is written before the row and outside the transaction, so a
                    ' rollback leaves it on disk.
                    _imageResize.ResizeFromStream(Server.MapPath("../NewsImages/" & imgname), _max_width, fupImage.FileBytes)
                End If
                ' New items are always stored active ("1"); the checkbox is ignored on insert.
                boNews.tblNews.InsertRow(NewsID, txtTitle.Text, strDetail, newsdate, "1", dateposted, imgname, "F")

            Else

                NewsID = Request.QueryString("id")
                If fupImage.HasFile Then
                    imgname = fupImage.PostedFile.FileName
                    imgname = Mid(imgname, InStrRev(imgname, "\") + 1, Len(imgname))
                    imgname = "NewsImage_" & CStr(NewsID) & System.IO.Path.GetExtension(fupImage.PostedFile.FileName)
                    _imageResize.ResizeFromStream(Server.MapPath("../NewsImages/" & imgname), _max_width, fupImage.FileBytes)

                Else
                    imgname = hidimage.Value
                End If

                ' NewsID is passed first and last; the posted date becomes the current time, not
                ' txtPostedDate.
                boNews.tblNews.UpdateRow(NewsID, txtTitle.Text, Replace(txtDetail.Text, vbCrLf, "<br>"), newsdate, chkIsActive.Checked, DateTime.Now, imgname, "F", NewsID)

            End If


            otran.Commit()

        Catch ex As Exception
            otran.Rollback()
            lblMessage.Text = ex.Message
            Exit Sub
        Finally
            conObj.Close()
        End Try


        Response.Redirect("News.aspx")
    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Response.Redirect("Default.aspx")
    End Sub

End Class
