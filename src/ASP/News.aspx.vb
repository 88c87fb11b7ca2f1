' Builds the news administration page under ~/ControlPanel on top of CP_News. The page has a form
' with title, detail, date, posted date, image upload, a hidden image value and an active flag,
' plus Save and Cancel buttons, and below it a paged grid of news rows. FrameworkInitialize drives
' the build: it points the instance at a string resource read once per application, then
' __BuildControlTree sets the master page and registers __BuildControlContent1 for
' ContentPlaceHolder1, which calls one builder per control in the order they render. Each form
' builder stores its control in an inherited field so CP_News code can reach it. The grid's column
' builders create per-row templates whose DataBinding handlers read NewsID, NewsDate, NewsImage
' and IsActive from the row being bound.
Imports System.Collections.Specialized
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class controlpanel_news_aspx
    Inherits CP_News

    ''' <summary>
    ''' Becomes True once both shared fields below are filled, so later instances skip reading the
    ''' resource and building the dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the resource read on first construction; FrameworkInitialize points each instance at
    ''' it so the CreateResourceBasedLiteralControl calls can slice static markup out of it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Holds the wrapped list of the six paths the page depends on; FrameworkInitialize adds it to
    ''' every instance.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/ControlPanel/News.aspx"
        ' Only a construction that still sees the flag False fills the shared fields, and the flag
        ' is set last, after both are assigned.
        If Not controlpanel_news_aspx.__initialized Then
            controlpanel_news_aspx.__stringResource = Me.ReadStringResource()
            ' In VB the 5 is the upper index, not the length, so the array holds six paths at
            ' indices 0 through 5.
            Dim dependencies(5) As String
            dependencies(0) = "~/ControlPanel/News.aspx"
            dependencies(1) = "~/ControlPanel/MainMenuCSS.ascx"
            dependencies(2) = "~/ControlPanel/MainMenuCSS.ascx.vb"
            dependencies(3) = "~/ControlPanel/mstmain.master"
            dependencies(4) = "~/ControlPanel/mstmain.master.vb"
            dependencies(5) = "~/ControlPanel/News.aspx.vb"
            controlpanel_news_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            controlpanel_news_aspx.__initialized = True
        End If
        ' This runs on every construction, not only the first, so each request gets this timeout;
        ' ScriptTimeout is measured in seconds.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False stops handlers such as Page_Load from being hooked up by name, so every
    ''' event the page reacts to must be wired with AddHandler, as the button and grid builders do.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates the message label and stores it in lblMessage at once so inherited code can set its
    ''' text. SkinID is assigned before ApplyStyleSheetSkin because the skin lookup uses it; with
    ''' the two lines swapped, the theme's default Label skin would be applied instead of the
    ''' "Message" skin.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblMessage() As Label
        Dim ctrl As Label = New Label()
        lblMessage = ctrl
        ctrl.TemplateControl = Me
        ctrl.SkinID = "Message"
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblMessage"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtTitle() As TextBox
        Dim ctrl As TextBox = New TextBox()
        txtTitle = ctrl
        ctrl.TemplateControl = Me
        ctrl.SkinID = "textbox"
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtTitle"
        ' MaxLength 100 limits how much the browser lets the user type into the title box.
        ctrl.MaxLength = 100
        ctrl.Width = New Unit(242.0, UnitType.Pixel)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtDetail() As TextBox
        Dim ctrl As TextBox = New TextBox()
        txtDetail = ctrl
        ctrl.TemplateControl = Me
        ctrl.SkinID = "textbox"
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtDetail"
        ctrl.Width = New Unit(300.0, UnitType.Pixel)
        ctrl.MaxLength = 10
        ' MultiLine renders a textarea sized by the Width and Height set here, 300 by 120 pixels.
        ctrl.TextMode = TextBoxMode.MultiLine
        ctrl.Height = New Unit(120.0, UnitType.Pixel)
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtDate() As TextBox
        Dim ctrl As TextBox = New TextBox()
        txtDate = ctrl
        ctrl.TemplateControl = Me
        ' No SkinID is set, so ApplyStyleSheetSkin can only apply the theme's default TextBox
        ' skin, if the theme defines one.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtDate"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtPostedDate() As TextBox
        Dim ctrl As TextBox = New TextBox()
        txtPostedDate = ctrl
        ctrl.TemplateControl = Me
        ' Like txtDate, this box gets only the default skin, because no SkinID is set before the
        ' skin is applied.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtPostedDate"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlfupImage() As FileUpload
        Dim ctrl As FileUpload = New FileUpload()
        fupImage = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "fupImage"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhidimage() As HiddenField
        Dim ctrl As HiddenField = New HiddenField()
        hidimage = ctrl
        ' Unlike the visible form controls, the hidden field gets no ApplyStyleSheetSkin call.
        ctrl.TemplateControl = Me
        ctrl.ID = "hidimage"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlchkIsActive() As CheckBox
        Dim ctrl As CheckBox = New CheckBox()
        chkIsActive = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkIsActive"
        ' CssClass is assigned after the skin is applied, so it replaces any CssClass the skin
        ' set.
        ctrl.CssClass = "procombo"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnSubmit() As Button
        Dim ctrl As Button = New Button()
        btnSubmit = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "btnSubmit"
        ctrl.Text = "Save"
        ' Clicking Save posts back and runs btnSubmit_Click; because SupportAutoEvents is False,
        ' this AddHandler is what connects the button to that handler.
        AddHandler ctrl.Click, AddressOf btnSubmit_Click
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnCancel() As Button
        Dim ctrl As Button = New Button()
        btnCancel = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "btnCancel"
        ctrl.Text = "Cancel"
        ' Cancel is wired the same way to btnCancel_Click.
        AddHandler ctrl.Click, AddressOf btnCancel_Click
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control2(ByVal __ctrl As Control)
        ' The grid shows this text in place of rows when the bound data has no rows.
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                No Records" & vbCrLf & "            " & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As Label
        Dim ctrl As Label = New Label()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblID"
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control6
        Return ctrl
    End Function

    ''' <summary>
    ''' Runs as each grid row binds. Page.GetDataItem returns the item currently being bound and
    ''' Me.Eval reads NewsID from it; for example, NewsID 12 gives the label Text "12". When the
    ''' current item is Nothing, the text is left unchanged.
    ''' </summary>
    Public Sub __DataBinding__control6(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As IDataItemContainer
        Dim target As Label = CType(sender, Label)
        container = CType(target.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            target.Text = System.Convert.ToString(Me.Eval("NewsID"), System.Globalization.CultureInfo.CurrentCulture)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HiddenField
        Dim ctrl As HiddenField = New HiddenField()
        ctrl.TemplateControl = Me
        ctrl.ID = "hidID"
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control7
        Return ctrl
    End Function

    Public Sub __DataBinding__control7(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As IDataItemContainer
        Dim target As HiddenField = CType(sender, HiddenField)
        container = CType(target.BindingContainer, IDataItemContainer)
        ' Same pattern as the lblID binder, except that the NewsID string goes into the hidden
        ' field's Value, which posts back with the form.
        If Me.Page.GetDataItem() IsNot Nothing Then
            target.Value = System.Convert.ToString(Me.Eval("NewsID"), System.Globalization.CultureInfo.CurrentCulture)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control5(ByVal __ctrl As Control)
        Dim idLabel As Label
        Dim idField As HiddenField
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        idLabel = __BuildControl__control6()
        parser.AddParsedSubObject(idLabel)
        parser.AddParsedSubObject(New LiteralControl(" "))
        idField = __BuildControl__control7()
        parser.AddParsedSubObject(idField)
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf))
    End Sub

    ''' <summary>
    ''' Both controls write the same key, so when both are found the hidden field's Value replaces
    ''' the label's Text; for example, label "7" then field "7" leave a single entry NewsID = "7".
    ''' If neither control is found, the dictionary comes back empty.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Function __ExtractValues__control5(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim idField As HiddenField
        Dim idLabel As Label = CType(__container.FindControl("lblID"), Label)
        idField = CType(__container.FindControl("hidID"), HiddenField)
        values = New OrderedDictionary()
        If idLabel IsNot Nothing Then
            values("NewsID") = idLabel.Text
        End If
        If idField IsNot Nothing Then
            values("NewsID") = idField.Value
        End If
        Return values
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As TemplateField
        Dim field As TemplateField = New TemplateField()
        ' Pairing a build method with an extract method makes this a two-way template, so the grid
        ' can read NewsID back out of a row through __ExtractValues__control5.
        field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control5), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control5))
        field.HeaderText = "News ID"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As BoundField
        Dim field As BoundField = New BoundField()
        ' Bound directly to the Heading column; BoundField HTML-encodes the value by default.
        field.DataField = "Heading"
        field.HeaderText = "News Headline"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As Label
        Dim ctrl As Label = New Label()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Label1"
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control11
        Return ctrl
    End Function

    Public Sub __DataBinding__control11(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As IDataItemContainer
        Dim target As Label = CType(sender, Label)
        container = CType(target.BindingContainer, IDataItemContainer)
        ' Reads NewsDate from container.DataItem and formats it with "{0:d}", the short date
        ' pattern of the current culture.
        target.Text = System.Convert.ToString(DataBinder.Eval(container.DataItem, "NewsDate", "{0:d}"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(ByVal __ctrl As Control)
        Dim dateLabel As Label
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        dateLabel = __BuildControl__control11()
        parser.AddParsedSubObject(dateLabel)
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As TemplateField
        Dim field As TemplateField = New TemplateField()
        ' Passing Nothing as the extract method makes the date column display-only; it adds no
        ' values when row values are extracted.
        field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10), Nothing)
        field.HeaderText = "News Date"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As System.Web.UI.WebControls.Image
        Dim ctrl As System.Web.UI.WebControls.Image = New System.Web.UI.WebControls.Image()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ImgNews"
        ctrl.Width = New Unit(50.0, UnitType.Pixel)
        ctrl.Height = New Unit(50.0, UnitType.Pixel)
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control14
        Return ctrl
    End Function

    Public Sub __DataBinding__control14(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As IDataItemContainer
        Dim target As System.Web.UI.WebControls.Image = CType(sender, System.Web.UI.WebControls.Image)
        container = CType(target.BindingContainer, IDataItemContainer)
        ' The path is built by concatenation; for example, NewsImage "a.jpg" gives
        ' "../NewsImages/a.jpg", which from a page in ~/ControlPanel resolves to
        ' ~/NewsImages/a.jpg.
        target.ImageUrl = System.Convert.ToString("../NewsImages/" & Me.Eval("NewsImage"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control13(ByVal __ctrl As Control)
        Dim newsImage As System.Web.UI.WebControls.Image
        Dim parser As IParserAccessor = __ctrl
        ' A non-breaking space is placed before the thumbnail, which is fixed at 50 by 50 pixels
        ' by its builder.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "&nbsp;"))
        newsImage = __BuildControl__control14()
        parser.AddParsedSubObject(newsImage)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control15(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As TemplateField
        Dim field As TemplateField = New TemplateField()
        field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control13), Nothing)
        field.HeaderText = "News Image"
        ' Centers the header cell through one helper and every item cell of the image column
        ' through the other.
        __BuildControl__control15(field.HeaderStyle)
        __BuildControl__control16(field.ItemStyle)
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As CheckBox
        Dim ctrl As CheckBox = New CheckBox()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkIsActive"
        ' Disabled so the list shows each row's flag without letting it be changed from the grid.
        ctrl.Enabled = False
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control19
        Return ctrl
    End Function

    Public Sub __DataBinding__control19(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim container As IDataItemContainer
        Dim target As CheckBox = CType(sender, CheckBox)
        container = CType(target.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            ' Runs only when a data item is being bound; CBool converts that row's IsActive value
            ' to set Checked.
            target.Checked = CBool(Me.Eval("IsActive"))
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control18(ByVal __ctrl As Control)
        Dim activeCheck As CheckBox
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        activeCheck = __BuildControl__control19()
        parser.AddParsedSubObject(activeCheck)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Function __ExtractValues__control18(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim activeCheck As CheckBox = CType(__container.FindControl("chkIsActive"), CheckBox)
        values = New OrderedDictionary()
        If activeCheck IsNot Nothing Then
            ' Stored as a Boolean taken from Checked, keyed "IsActive", so a caller extracting row
            ' values gets the flag in this form.
            values("IsActive") = activeCheck.Checked
        End If
        Return values
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As TemplateField
        Dim field As TemplateField = New TemplateField()
        ' The extract method makes this column two-way, like the NewsID column.
        field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control18), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control18))
        field.HeaderText = "Active"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As HyperLinkField
        Dim field As HyperLinkField = New HyperLinkField()
        Dim urlFields(0) As String
        urlFields(0) = "NewsID"
        field.DataNavigateUrlFields = urlFields
        ' Each row links back to this same page with its NewsID in the query string; for example,
        ' NewsID 12 gives "News.aspx?id=12".
        field.DataNavigateUrlFormatString = "News.aspx?id={0}"
        field.Text = "Edit"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As LinkButton
        Dim ctrl As LinkButton = New LinkButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lnkDelete"
        ctrl.Text = "Delete"
        ' CausesValidation False lets the delete postback go through without running validation;
        ' CommandName "Delete" makes the GridView raise RowDeleting for the row that holds this
        ' link.
        ctrl.CausesValidation = False
        ctrl.CommandName = "Delete"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As AjaxControlToolkit.ConfirmButtonExtender
        Dim ctrl As AjaxControlToolkit.ConfirmButtonExtender = New AjaxControlToolkit.ConfirmButtonExtender()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cbeConfirmDelete"
        ' The target ID is looked up inside the same row, so each row's extender attaches to that
        ' row's own lnkDelete, and the browser asks for confirmation before the delete postback is
        ' sent.
        ctrl.TargetControlID = "lnkDelete"
        ctrl.ConfirmText = "Are you sure you want to delete record"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control22(ByVal __ctrl As Control)
        Dim deleteLink As LinkButton
        Dim confirmDelete As AjaxControlToolkit.ConfirmButtonExtender
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        deleteLink = __BuildControl__control23()
        parser.AddParsedSubObject(deleteLink)
        parser.AddParsedSubObject(New LiteralControl(" "))
        confirmDelete = __BuildControl__control24()
        parser.AddParsedSubObject(confirmDelete)
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As TemplateField
        Dim field As TemplateField = New TemplateField()
        field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control22), Nothing)
        ' With ShowHeader False, the delete column has no header text.
        field.ShowHeader = False
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control3(ByVal __ctrl As DataControlFieldCollection)
        Dim idField As TemplateField = __BuildControl__control4()
        __ctrl.Add(idField)
        Dim headingField As BoundField = __BuildControl__control8()
        __ctrl.Add(headingField)
        Dim dateField As TemplateField = __BuildControl__control9()
        __ctrl.Add(dateField)
        Dim imageField As TemplateField = __BuildControl__control12()
        __ctrl.Add(imageField)
        Dim activeField As TemplateField = __BuildControl__control17()
        __ctrl.Add(activeField)
        Dim editField As HyperLinkField = __BuildControl__control20()
        __ctrl.Add(editField)
        Dim deleteField As TemplateField = __BuildControl__control21()
        __ctrl.Add(deleteField)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlgvwList() As GridView
        Dim ctrl As GridView = New GridView()
        gvwList = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ' This is the template the grid renders when its data source yields no rows.
        ctrl.EmptyDataTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
        ctrl.ID = "gvwList"
        ' With paging on and PageSize 7, a source of 15 rows shows as three pages of 7, 7 and 1
        ' rows.
        ctrl.AllowPaging = True
        ' Setting AutoGenerateColumns to False means only the seven columns built by
        ' __BuildControl__control3 appear.
        ctrl.AutoGenerateColumns = False
        ctrl.CssClass = "all"
        ctrl.PageSize = 7
        ctrl.Width = New Unit(100.0, UnitType.Percentage)
        __BuildControl__control3(ctrl.Columns)
        ' A GridView that pages or deletes without a data source control throws unless these
        ' events are handled, so both are wired to the handlers named here.
        AddHandler ctrl.PageIndexChanging, AddressOf gvwList_PageIndexChanging
        AddHandler ctrl.RowDeleting, AddressOf gvwList_RowDeleting
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim messageLabel As Label
        Dim cancelButton As Button
        Dim listGrid As GridView
        Dim titleBox, detailBox, dateBox, postedDateBox As TextBox
        Dim imageUpload As FileUpload
        Dim imageField As HiddenField
        Dim activeCheck As CheckBox
        Dim submitButton As Button
        Dim parser As IParserAccessor = __ctrl
        ' Static markup comes from the shared resource as offset and length pairs laid end to end.
        ' Each offset is the previous offset plus its length, for example 0 + 4012 = 4012 and 4012
        ' + 426 = 4438, so the slices are read back to back in page order.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 4012, True))
        ' The order of AddParsedSubObject calls is the order in which controls and markup render,
        ' so moving a builder call moves its control on the page.
        messageLabel = __BuildControllblMessage()
        parser.AddParsedSubObject(messageLabel)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4012, 426, True))
        titleBox = __BuildControltxtTitle()
        parser.AddParsedSubObject(titleBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4438, 319, True))
        detailBox = __BuildControltxtDetail()
        parser.AddParsedSubObject(detailBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4757, 407, True))
        dateBox = __BuildControltxtDate()
        parser.AddParsedSubObject(dateBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5164, 407, True))
        postedDateBox = __BuildControltxtPostedDate()
        parser.AddParsedSubObject(postedDateBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5571, 316, True))
        imageUpload = __BuildControlfupImage()
        parser.AddParsedSubObject(imageUpload)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        imageField = __BuildControlhidimage()
        parser.AddParsedSubObject(imageField)
        ' This literal closes the image cell and row, then opens the "Is Active?" row so the
        ' checkbox that follows lands in its cell.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</td>" & vbCrLf & vbCrLf & "</tr>" & vbCrLf & vbCrLf & "                    <tr>" & vbCrLf & "                        <td style=""height: 24px; text-align: left;"" colspan=""2"">Is Active?</td>" & vbCrLf & "                        <td style=""height: 24px; text-align: left;"">" & vbCrLf & "                            "))
        activeCheck = __BuildControlchkIsActive()
        parser.AddParsedSubObject(activeCheck)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td style=""height: 27px;"" colspan=""2"">" & vbCrLf & "                        </td>" & vbCrLf & "                        <td style=""height: 27px; text-align: left;"">" & vbCrLf & "                            "))
        submitButton = __BuildControlbtnSubmit()
        parser.AddParsedSubObject(submitButton)
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                            "))
        cancelButton = __BuildControlbtnCancel()
        parser.AddParsedSubObject(cancelButton)
        ' The slice at 5887 continues right after the one at 5571 (5571 + 316), sitting between
        ' the buttons and the grid.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5887, 342, True))
        listGrid = __BuildControlgvwList()
        parser.AddParsedSubObject(listGrid)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As controlpanel_news_aspx)
        ' The master page is set before the content template is registered; "ContentPlaceHolder1"
        ' must name a placeholder in that master for the content to appear.
        __ctrl.MasterPageFile = "~/ControlPanel/mstMain.master"
        __ctrl.Title = "News & Events | ZensaLia Admim Panel"
        Me.InitializeCulture()
        ' The builder is registered here but only runs later, when the master instantiates the
        ' placeholder's content.
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer must be set before the tree is built, because the literal controls
        ' in __BuildControlContent1 read their markup through it.
        Me.SetStringResourcePointer(controlpanel_news_aspx.__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(controlpanel_news_aspx.__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed value, so every instance of this page class reports the same type hash.
        Return 528106554
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Adds nothing of its own; the base page runs the whole request lifecycle.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
