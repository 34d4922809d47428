''' <summary>
''' HTML attributes by name; ToString writes them as they go into a tag.
''' </summary>
Public Class cAttributes
    Inherits Dictionary(Of String, String)

    ''' <summary>
    ''' Each attribute becomes a leading space, the key as it stands and the value HTML-encoded in
    ''' double quotes. For example, class set to a"b gives ` class="a&amp;quot;b"`. An empty set
    ''' gives "", so the result can go straight into a tag.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Concat(Me.Select(Function(a) " " & a.Key & "=""" & ew_HtmlEncode(a.Value) & """"))
    End Function

End Class

''' <summary>
''' One column of a table. CurrentValue is the raw value, from a database row or from the posted
''' form. Render turns it into ViewValue and EditValue, which the page writes.
''' </summary>
Public Class cField

    Public ReadOnly FldVar As String ' name of the field object and of its form input (x_...)
    Public ReadOnly FldName As String ' column in the table
    Public FldCaption As String
    Public FldErrMsg As String = ""
    Public Visible As Boolean = True
    ''' <summary>
    ''' A database value (possibly DBNull) after LoadRowValues, or the posted string (Nothing when
    ''' absent) after LoadFormValues.
    ''' </summary>
    Public CurrentValue As Object
    ''' <summary>
    ''' After Render, this is either the HTML-encoded text or, for a field with LookupSql, an
    ''' ArrayList of option dictionaries, so readers must check which one they have.
    ''' </summary>
    Public EditValue As Object
    Public ViewValue As Object
    Public CustomMsg As String = ""
    Public ReadOnly CellAttrs As New cAttributes
    Public ReadOnly EditAttrs As New cAttributes
    Public ReadOnly ViewAttrs As New cAttributes
    Public LookupSql As String ' options of a selection list; {filter_value} stands for the parent's value
    ''' <summary>
    ''' Render passes this field's CurrentValue as the only filter value, so the parent must be
    ''' loaded before the child renders.
    ''' </summary>
    Public LookupParent As cField
    Public IsCheckbox As Boolean ' posted as 1 when ticked and as nothing when not

    Public Sub New(ByVal fldVar As String, ByVal fldName As String, ByVal caption As String)
        Me.FldVar = fldVar
        Me.FldName = fldName
        FldCaption = caption
    End Sub

    Public ReadOnly Property CellAttributes() As String
        Get
            Return CellAttrs.ToString()
        End Get
    End Property

    Public ReadOnly Property EditAttributes() As String
        Get
            Return EditAttrs.ToString()
        End Get
    End Property

    Public ReadOnly Property ViewAttributes() As String
        Get
            Return ViewAttrs.ToString()
        End Get
    End Property

    ''' <summary>
    ''' ViewValue is already HTML-encoded, so this can be written without encoding it again.
    ''' </summary>
    Public ReadOnly Property ListViewValue() As Object
        Get
            Return ViewValue
        End Get
    End Property

    ' Sets what the field shows: the options of a selection list, else the value as HTML
    Public Sub Render()
        ' Convert.ToString gives "" for Nothing and for DBNull, so an empty database value shows
        ' as empty text.
        ViewValue = ew_HtmlEncode(CurrentValue)
        If LookupSql Is Nothing Then
            EditValue = ViewValue
        Else
            ' Each Render of a lookup field runs one query. With a parent, its value binds to @p0.
            ' For example, CountryID 2 makes the city SQL read `IN (@p0)` with @p0 = "2". An empty
            ' parent value is bound as NULL and yields no options. Without a parent, nothing is
            ' bound.
            EditValue = ew_Lookup(LookupSql, If(LookupParent Is Nothing, New String() {}, New String() {Convert.ToString(LookupParent.CurrentValue)}))
        End If
    End Sub

End Class

''' <summary>
''' A table of the database ([dbo].[TableName]) with its fields; the first field is the key.
''' </summary>
Public Class cTable

    Public ReadOnly TableName As String
    Public TableCaption As String
    Public ReturnUrl As String
    Public ReadOnly Fields As New List(Of cField)
    ''' <summary>
    ''' Set by the edit page to the detail table named in showdetail.
    ''' </summary>
    Public CurrentDetailTable As String = ""
    ''' <summary>
    ''' Set by the edit page when a posted save fails, so the form is shown again with what was
    ''' posted.
    ''' </summary>
    Public EventCancelled As Boolean
    Public TableCustomInnerHtml As String = ""
    Public RowType As Integer
    Public ReadOnly RowAttrs As New cAttributes

    Public Sub New(ByVal tableName As String, ByVal caption As String)
        Me.TableName = tableName
        TableCaption = caption
        ' Pages send the browser here after a save or delete, or when the key is unknown. For
        ' example, CompanyBranch gives CompanyBranchlist.aspx.
        ReturnUrl = tableName & "list.aspx"
    End Sub

    ''' <summary>
    ''' Fields are appended in call order, so the first field a subclass declares becomes Fields(0),
    ''' the key. The column name defaults to fldVar. zEmail passes Email.
    ''' </summary>
    Protected Function Field(ByVal fldVar As String, ByVal caption As String, Optional ByVal fldName As String = Nothing) As cField
        Dim fld As New cField(fldVar, If(fldName, fldVar), caption)
        Fields.Add(fld)
        Return fld
    End Function

    Public ReadOnly Property KeyField() As cField
        Get
            Return Fields(0)
        End Get
    End Property

    Public ReadOnly Property RowAttributes() As String
        Get
            Return RowAttrs.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Empties the row's attributes and every field's three attribute sets, so each render starts
    ''' from none.
    ''' </summary>
    Public Sub ResetAttrs()
        RowAttrs.Clear()
        For Each fld As cField In Fields
            fld.CellAttrs.Clear()
            fld.EditAttrs.Clear()
            fld.ViewAttrs.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Reads each column by FldName, so every field's column must be in the row.
    ''' </summary>
    Public Sub LoadRowValues(ByVal row As IDataRecord)
        For Each fld As cField In Fields
            fld.CurrentValue = row(fld.FldName)
        Next
    End Sub

    ' Loads the record with this key; False when there is none
    Public Function LoadRow(ByVal key As String) As Boolean
        ' ew_Execute binds an empty or missing key as NULL. Then `= NULL` matches no row and the
        ' result is False, which is how a missing key reaches ReturnUrl.
        Dim rows As DataTable = ew_Execute("SELECT * FROM [dbo].[" & TableName & "] WHERE [" & KeyField.FldName & "] = @p0", key)
        Dim rs As DataTableReader = rows.CreateDataReader()
        ' Only the first matching row is used.
        If Not rs.Read() Then Return False
        LoadRowValues(rs)
        Return True
    End Function

    ' Takes each field's value from the posted form (x_FldVar)
    Public Sub LoadFormValues(ByVal form As NameValueCollection)
        For Each fld As cField In Fields
            ' A field missing from the form gets Nothing. ew_Execute later binds this, and an
            ' empty posted string, as NULL.
            fld.CurrentValue = form("x_" & fld.FldVar)
            ' An unticked box is not posted at all, so anything but "1" becomes "0".
            If fld.IsCheckbox Then fld.CurrentValue = If(ew_SameStr(fld.CurrentValue, "1"), "1", "0")
        Next
    End Sub

    ' Saves every field but the key into the record of the key
    Public Sub Update()
        ' The key is never set. It is only matched.
        Dim data As List(Of cField) = Fields.Skip(1).ToList()
        ' Placeholders follow field order. For the application services table this gives
        ' ApplicationID = @p0, ServiceName = @p1, ServiceDescription = @p2.
        Dim sets As String = String.Join(", ", data.Select(Function(f, i) "[" & f.FldName & "] = @p" & i))
        Dim values As New List(Of Object)(data.Select(Function(f) f.CurrentValue))
        ' The key's value goes last, so it matches @p<count> in the WHERE. Its value is the one
        ' posted as x_<key>.
        values.Add(KeyField.CurrentValue)
        ew_Execute("UPDATE [dbo].[" & TableName & "] SET " & sets & " WHERE [" & KeyField.FldName & "] = @p" & data.Count, values.ToArray())
    End Sub

End Class

''' <summary>
''' A detail table of a branch: one row per language, with one text to edit. Its grid page writes
''' the rows of one branch into the branch form, and the branch page saves them with the branch.
''' </summary>
Public Class cDetailTable
    Inherits cTable

    ''' <summary>
    ''' Set by the edit page when showdetail names this table. Save only calls SaveGrid on tables
    ''' with this set.
    ''' </summary>
    Public DetailEdit As Boolean
    Public DetailParms As String = "a=gridedit" ' the grid's mode: its rows are edited in the branch form
    ''' <summary>
    ''' These initializers run right after MyBase.New, so ID becomes the key. BranchID and Language
    ''' come next, and Text is added last by the constructor.
    ''' </summary>
    Public ReadOnly ID As cField = Field("ID", "ID")
    Public ReadOnly BranchID As cField = Field("BranchID", "Branch")
    Public ReadOnly Lang As cField = Field("Language", "Language")
    Public ReadOnly Text As cField

    Public Sub New(ByVal tableName As String, ByVal caption As String, ByVal textField As String)
        MyBase.New(tableName, caption)
        ' The edited column's name doubles as its caption and its FldVar.
        Text = Field(textField, textField)
    End Sub

    ' Writes the grid of the branch in the query string, each text an input that holds what was
    ' posted when the branch's save was cancelled
    Public Sub RenderGrid(ByVal context As HttpContext)
        Dim request As HttpRequest = context.Request, w As HttpResponse = context.Response
        ' Rows are ordered by Language, and that order fixes the row numbers that the inputs and
        ' SaveGrid depend on.
        Dim rows As DataTable = ew_Execute("SELECT * FROM [dbo].[" & TableName & "] WHERE [BranchID] = @p0 ORDER BY [Language]", request.QueryString("BranchID"))
        w.Write("<p class=""aspnetmaker ewTitle"">" & TableCaption & "</p>" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
        w.Write("<tr class=""ewTableHeader""><td>" & Lang.FldCaption & "</td><td>" & Text.FldCaption & "</td></tr>" & vbCrLf)
        Dim rs As DataTableReader = rows.CreateDataReader(), i As Integer = 0
        While rs.Read()
            ' Rows are numbered from 1. The second row's inputs are x2_ID and x2_<Text>, e.g.
            ' x2_Address.
            i += 1
            LoadRowValues(rs)
            ' Posted row i is paired with database row i, so the two orders must agree.
            If request.QueryString("mastereventcancelled") = "1" Then Text.CurrentValue = request.Form("x" & i & "_" & Text.FldVar)
            w.Write("<tr><td>" & ew_HtmlEncode(Lang.CurrentValue) & "</td><td>")
            w.Write("<input type=""hidden"" name=""x" & i & "_ID"" value=""" & ew_HtmlEncode(ID.CurrentValue) & """ />")
            w.Write("<input type=""text"" name=""x" & i & "_" & Text.FldVar & """ size=""30"" value=""" & ew_HtmlEncode(Text.CurrentValue) & """ />")
            w.Write("</td></tr>" & vbCrLf)
        End While
        w.Write("</table>" & vbCrLf)
        ' SaveGrid reads this back to know how many numbered rows to read from the post.
        w.Write("<input type=""hidden"" name=""key_count"" value=""" & rows.Rows.Count & """ />" & vbCrLf)
    End Sub

    ' Saves the texts of the grid rows posted with the branch form
    Public Sub SaveGrid(ByVal form As NameValueCollection)
        ' Val of a missing key_count is 0, so a form without the grid updates nothing.
        For i As Integer = 1 To CInt(Val(form("key_count")))
            ' The row must carry both its posted ID and the master's key, which the edit page
            ' copied into BranchID.CurrentValue. An ID from another branch changes no row, and an
            ' empty text is stored as NULL.
            ew_Execute("UPDATE [dbo].[" & TableName & "] SET [" & Text.FldName & "] = @p0 WHERE [ID] = @p1 AND [BranchID] = @p2", form("x" & i & "_" & Text.FldVar), form("x" & i & "_ID"), BranchID.CurrentValue)
        Next
    End Sub

End Class

Public Class cApplicationServices
    Inherits cTable

    Public ReadOnly ApplicationServiceID As cField = Field("ApplicationServiceID", "Application Service ID")
    Public ReadOnly ApplicationID As cField = Field("ApplicationID", "Application")
    Public ReadOnly ServiceName As cField = Field("ServiceName", "Service Name")
    Public ReadOnly ServiceDescription As cField = Field("ServiceDescription", "Service Description")

    Public Sub New()
        MyBase.New("ApplicationServices", "Application Services")
        ' No LookupParent, so the options are unfiltered.
        ApplicationID.LookupSql = "SELECT [ApplicationID], [Name] FROM [dbo].[Application] ORDER BY [Name] Asc"
    End Sub

End Class

Public Class cCompanyBranch
    Inherits cTable

    Public ReadOnly BranchID As cField = Field("BranchID", "Branch ID")
    Public ReadOnly CompanyID As cField = Field("CompanyID", "Company")
    Public ReadOnly CountryID As cField = Field("CountryID", "Country")
    Public ReadOnly CityID As cField = Field("CityID", "City")
    Public ReadOnly Name_Unused As cField = Field("Name_Unused", "Name")
    Public ReadOnly zEmail As cField = Field("zEmail", "Email", "Email")
    Public ReadOnly Tele As cField = Field("Tele", "Tele")
    Public ReadOnly Fax As cField = Field("Fax", "Fax")
    Public ReadOnly WorkingHours As cField = Field("WorkingHours", "Working Hours")
    Public ReadOnly GoogleMap As cField = Field("GoogleMap", "Google Map")
    Public ReadOnly Show As cField = Field("Show", "Show")
    Public ReadOnly Sort As cField = Field("Sort", "Sort")

    Public Sub New()
        MyBase.New("CompanyBranch", "Company Branch")
        CompanyID.LookupSql = "SELECT [CompanyID], [Name] FROM [dbo].[Company] ORDER BY [Name] Asc"
        CountryID.LookupSql = "SELECT [CountryID], [Name_Unused] FROM [dbo].[Country] WHERE ([IsActiveWebsite] = 1) ORDER BY [Name_Unused] Asc"
        ' {filter_value} becomes placeholders for CountryID's current value, so only that
        ' country's cities are listed.
        CityID.LookupSql = "SELECT [CityID], [Name_Unused] FROM [dbo].[City] WHERE [CountryID] IN ({filter_value}) ORDER BY [Name_Unused] Asc"
        CityID.LookupParent = CountryID
        Show.IsCheckbox = True
        Sort.FldErrMsg = "Incorrect integer - Sort"
    End Sub

End Class

Public Class cHomeSection
    Inherits cTable

    Public ReadOnly HomeSectionID As cField = Field("HomeSectionID", "Home Section ID")
    Public ReadOnly Title_AR As cField = Field("Title_AR", "Title (AR)")
    Public ReadOnly Title_EN As cField = Field("Title_EN", "Title (EN)")
    Public ReadOnly Sort_AR As cField = Field("Sort_AR", "Sort (AR)")
    Public ReadOnly Sort_EN As cField = Field("Sort_EN", "Sort (EN)")
    Public ReadOnly Show_AR As cField = Field("Show_AR", "Show (AR)")
    Public ReadOnly Show_EN As cField = Field("Show_EN", "Show (EN)")
    Public ReadOnly Special_AR As cField = Field("Special_AR", "Special (AR)")
    Public ReadOnly Special_EN As cField = Field("Special_EN", "Special (EN)")

    Public Sub New()
        MyBase.New("HomeSection", "Home Section")
    End Sub

End Class

''' <summary>
''' Name is the column edited in the grid.
''' </summary>
Public Class cCompanyBranchDictionary
    Inherits cDetailTable

    Public Sub New()
        MyBase.New("CompanyBranchDictionary", "Company Branch Dictionary", "Name")
    End Sub

End Class

''' <summary>
''' Address is the column edited in the grid.
''' </summary>
Public Class cCompanyBranchContactDictionary
    Inherits cDetailTable

    Public Sub New()
        MyBase.New("CompanyBranchContactDictionary", "Company Branch Contact Dictionary", "Address")
    End Sub

End Class
