''' <summary>
''' What a page does with its table: its message and its end.
''' </summary>
Public MustInherit Class cPageObj

    Public ReadOnly Table As cTable
    Public Message As String = ""

    Public Sub New(ByVal table As cTable)
        Me.Table = table
    End Sub

    ' Does the page's work when it loads: reads the request, changes the database
    Public MustOverride Sub Page_Main()

    ' These pages have no header or footer text
    Public Sub ShowPageHeader()
    End Sub

    Public Sub ShowPageFooter()
    End Sub

    Public Sub ShowMessage()
        If Message <> "" Then HttpContext.Current.Response.Write("<p class=""ewMessage"">" & ew_HtmlEncode(Message) & "</p>" & vbCrLf)
    End Sub

    ' Sets what each field of the table shows
    Public Sub RenderRow()
        For Each fld As cField In Table.Fields
            fld.Render()
        Next
    End Sub

    ' Sends the browser to url and ends the response here
    Public Sub Page_Terminate(ByVal url As String)
        HttpContext.Current.Response.Redirect(url)
    End Sub

    ' Runs a change of the database; a failure becomes the page's message
    Protected Function Execute(ByVal change As Action) As Boolean
        Try
            change()
            Return True
        Catch ex As DbException
            Message = ex.Message
            Return False
        End Try
    End Function

End Class

''' <summary>
''' The edit page of a table: shows the record of the key in the query string, saves the posted
''' form (a_edit = U) into it, and with it the rows of the detail grid shown (showdetail).
''' </summary>
Public Class cEditPage
    Inherits cPageObj

    Private ReadOnly Details() As cDetailTable

    Public Sub New(ByVal table As cTable, ByVal ParamArray details() As cDetailTable)
        MyBase.New(table)
        Me.Details = details
    End Sub

    Public Overrides Sub Page_Main()
        Dim request As HttpRequest = HttpContext.Current.Request
        Dim posted As Boolean = request.Form("a_edit") = "U"
        If posted Then
            Table.LoadFormValues(request.Form)
        ElseIf Not Table.LoadRow(request.QueryString(Table.KeyField.FldVar)) Then
            Page_Terminate(Table.ReturnUrl)
        End If
        For Each detail As cDetailTable In Details
            If detail.TableName = request.QueryString("showdetail") Then
                Table.CurrentDetailTable = detail.TableName
                detail.DetailEdit = True
                detail.BranchID.CurrentValue = Table.KeyField.CurrentValue
            End If
        Next
        If posted Then
            If Execute(Sub() Save(request.Form)) Then Page_Terminate(Table.ReturnUrl)
            Table.EventCancelled = True
        End If
        RenderRow()
    End Sub

    Private Sub Save(ByVal form As NameValueCollection)
        Table.Update()
        For Each detail As cDetailTable In Details.Where(Function(d) d.DetailEdit)
            detail.SaveGrid(form)
        Next
    End Sub

End Class

''' <summary>
''' The delete page of a table: lists the records of the keys given (key_m, or the key field in
''' the query string) and deletes them when the list is confirmed (a_delete = D).
''' </summary>
Public Class cDeletePage
    Inherits cPageObj

    Public Recordset As DataTableReader
    Public TotalRecs As Integer
    Public ReadOnly RecKeys As New ArrayList
    Public RecCnt As Integer

    Public Sub New(ByVal table As cTable)
        MyBase.New(table)
    End Sub

    Private ReadOnly Property SelectedRecords() As String
        Get
            Return "[dbo].[" & Table.TableName & "] WHERE [" & Table.KeyField.FldName & "] IN (" & ew_Params(RecKeys.Count) & ")"
        End Get
    End Property

    Public Overrides Sub Page_Main()
        Dim request As HttpRequest = HttpContext.Current.Request
        Dim keys As String() = If(request.HttpMethod = "POST", request.Form, request.QueryString).GetValues("key_m")
        RecKeys.AddRange(If(If(keys, request.QueryString.GetValues(Table.KeyField.FldVar)), New String() {}))
        If request.Form("a_delete") = "D" AndAlso Execute(Sub() ew_Execute("DELETE FROM " & SelectedRecords, RecKeys.ToArray())) Then
            Page_Terminate(Table.ReturnUrl)
        End If
    End Sub

    Public Function LoadRecordset() As DataTableReader
        Dim rows As DataTable = ew_Execute("SELECT * FROM " & SelectedRecords, RecKeys.ToArray())
        TotalRecs = rows.Rows.Count
        Return rows.CreateDataReader()
    End Function

    Public Sub LoadRowValues(ByVal rs As IDataRecord)
        Table.LoadRowValues(rs)
    End Sub

End Class

Public Class ApplicationServicesedit
    Inherits AspNetMaker9_Travel_System_Centralized

    Protected ApplicationServices As New cApplicationServices
    Protected ApplicationServices_edit As New cEditPage(ApplicationServices)

    Public Sub New()
        PageObj = ApplicationServices_edit
    End Sub

End Class

Public Class CompanyBranchedit
    Inherits AspNetMaker9_Travel_System_Centralized

    Protected CompanyBranch As New cCompanyBranch
    Protected CompanyBranchDictionary As New cCompanyBranchDictionary
    Protected CompanyBranchContactDictionary As New cCompanyBranchContactDictionary
    Protected CompanyBranch_edit As New cEditPage(CompanyBranch, CompanyBranchDictionary, CompanyBranchContactDictionary)
    Protected sSqlWrk As String
    Protected sWhereWrk As String

    Public Sub New()
        PageObj = CompanyBranch_edit
    End Sub

End Class

Public Class HomeSectiondelete
    Inherits AspNetMaker9_Travel_System_Centralized

    Protected HomeSection As New cHomeSection
    Protected HomeSection_delete As New cDeletePage(HomeSection)

    Public Sub New()
        PageObj = HomeSection_delete
    End Sub

End Class

''' <summary>
''' The grid of a detail table, which the branch edit page executes inside its form.
''' </summary>
Public Class cGridPage
    Implements IHttpHandler

    Private ReadOnly Detail As cDetailTable

    Public Sub New(ByVal detail As cDetailTable)
        Me.Detail = detail
    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Detail.RenderGrid(context)
    End Sub

End Class

Public Class CompanyBranchDictionarygrid
    Inherits cGridPage

    Public Sub New()
        MyBase.New(New cCompanyBranchDictionary)
    End Sub

End Class

Public Class CompanyBranchContactDictionarygrid
    Inherits cGridPage

    Public Sub New()
        MyBase.New(New cCompanyBranchContactDictionary)
    End Sub

End Class

''' <summary>
''' Answers ew_UpdateOpt in the script file with the options of a selection list: s is the lookup
''' SQL as the page encrypted it, each f a value for its {filter_value}. The answer is JSON,
''' [[value, text], ...]; s that the site did not encrypt gives no options.
''' </summary>
Public Class ewlookup
    Implements IHttpHandler

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim sql As String = cTEA.Decrypt(context.Request.Form("s"), EW_ENCRYPTION_KEY)
        Dim options As New ArrayList
        If sql IsNot Nothing Then options = ew_Lookup(sql, If(context.Request.Form.GetValues("f"), New String() {}))
        context.Response.ContentType = "application/json"
        context.Response.Write("[" & String.Join(",", options.Cast(Of OrderedDictionary).Select(Function(o) "[""" & ew_JsEncode2(o(0)) & """,""" & ew_JsEncode2(o(1)) & """]")) & "]")
    End Sub

End Class
