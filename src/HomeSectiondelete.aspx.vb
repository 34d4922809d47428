' Renders a confirmation page for deleting HomeSection records inside the admin master page. The
' constructor sets the page path and, on the first instance only, loads the shared string resource
' and dependency list that FrameworkInitialize attaches to every instance. FrameworkInitialize
' builds the control tree, which sets the master page and routes the "Content" placeholder to
' __RenderContent through __BuildControlContent. __RenderContent loads the selected records and
' sends the user back to the list page when there are none. Otherwise it writes a post form with
' one hidden key per record, a read-only grid of eight fields and a delete button.
Imports System.Web
Imports System.Web.UI

Namespace ASP

<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class HomeSectiondelete
    Inherits Global.HomeSectiondelete

    ''' <summary>
    ''' These fields are shared by all instances, so the resource read and the dependency wrapping
    ''' happen once. The first constructor fills them and FrameworkInitialize reads them on every
    ''' request.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()> _
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/HomeSectiondelete.aspx"
        ' Only an instance that finds the flag unset fills the shared fields. Later instances
        ' reuse what it stored.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' New String(5) gives an upper bound of 5, so the array holds exactly the six paths
            ' assigned below.
            Dim dependencies As String() = New String(5) {}
            dependencies(0) = "~/Admin/HomeSectiondelete.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/HomeSectiondelete.aspx.vb"
            ' The markup, menu control and master page, each with its code file, are registered so
            ' that a change to any of them invalidates this page.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' This is set on every instance, not only the first. ASP.NET reads the value in seconds.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControlContent(ByVal __ctrl As Control)
        ' No child controls are built for the placeholder. It renders itself by calling
        ' __RenderContent with its writer.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
    End Sub

    Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Writes a fixed block of markup taken from the shared string resource by offset and
        ' length. The offsets only resolve after FrameworkInitialize has set the resource pointer.
        Me.WriteUTF8ResourceString(__w, 20243, 560, True)
        __w.Write(vbCrLf & "HomeSection_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 20803, 346, True)
        ' The recordset is opened before any markup that depends on it so that TotalRecs is known.
        ' It is closed either in the empty branch or after the row loop.
        HomeSection_delete.Recordset = HomeSection_delete.LoadRecordset()
        ' A count of zero or less closes the recordset, if one was returned, and hands
        ' HomeSectionlist.aspx to Page_Terminate.
        If HomeSection_delete.TotalRecs <= 0 Then
            If HomeSection_delete.Recordset IsNot Nothing Then
                HomeSection_delete.Recordset.Close()
                HomeSection_delete.Recordset.Dispose()
            End If
            HomeSection_delete.Page_Terminate("HomeSectionlist.aspx")
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        __w.Write(Language.Phrase("Delete"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(HomeSection.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(HomeSection.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        HomeSection_delete.ShowPageHeader()
        HomeSection_delete.ShowMessage()
        ' The form posts back to the same page, carrying the table name in t and the value D in
        ' a_delete alongside the keys written next.
        __w.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""HomeSection"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)
        Dim keyValue As String
        ' One hidden key_m input is written per record key. A composite key arrives as a String
        ' array and is joined with commas, so {"3","7"} becomes "3,7".
        For Each key As Object In HomeSection_delete.RecKeys
            If IsArray(key) Then
                keyValue = String.Join(",", CType(key, String()))
            Else
                keyValue = Convert.ToString(key)
            End If
            __w.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
            ' The key is HTML-encoded so that quotes or angle brackets in a key value stay inside
            ' the value attribute.
            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(keyValue))
            __w.Write(""" />" & vbCrLf)
        Next
        __w.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
        __w.Write(HomeSection.TableCustomInnerHtml)
        ' The header captions follow the same field order as the row cells written in the loop, so
        ' any column added or removed must change in both places.
        __w.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Title_AR.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Title_EN.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Sort_AR.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Sort_EN.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Show_AR.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Show_EN.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Special_AR.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        __w.Write(HomeSection.Special_EN.FldCaption)
        __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)
        ' RecCnt restarts at zero here and counts each row read, whatever TotalRecs reported.
        HomeSection_delete.RecCnt = 0
        While HomeSection_delete.Recordset.Read()
            HomeSection_delete.RecCnt += 1
            ' Attributes are reset on each row so that one row's attributes do not carry into the
            ' next. RowType is set before LoadRowValues copies the current record into the field
            ' objects and RenderRow fills the values and attributes written below.
            HomeSection.ResetAttrs()
            HomeSection.RowType = 1
            HomeSection_delete.LoadRowValues(HomeSection_delete.Recordset)
            HomeSection_delete.RenderRow()
            __w.Write(vbCrLf & vbTab & "<tr")
            __w.Write(HomeSection.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Title_AR.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(HomeSection.Title_AR.ViewAttributes)
            __w.Write(">")
            __w.Write(HomeSection.Title_AR.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Title_EN.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(HomeSection.Title_EN.ViewAttributes)
            __w.Write(">")
            __w.Write(HomeSection.Title_EN.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Sort_AR.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(HomeSection.Sort_AR.ViewAttributes)
            __w.Write(">")
            __w.Write(HomeSection.Sort_AR.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Sort_EN.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(HomeSection.Sort_EN.ViewAttributes)
            __w.Write(">")
            __w.Write(HomeSection.Sort_EN.ListViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Show_AR.CellAttributes)
            __w.Write(">" & vbCrLf)
            ' Flag columns become disabled checkboxes that are checked only when CurrentValue
            ' converts to the string "1". Nothing converts to an empty string and leaves the box
            ' unchecked, as does a value such as "True".
            If Convert.ToString(HomeSection.Show_AR.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Show_AR.ListViewValue)
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Show_AR.ListViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Show_EN.CellAttributes)
            __w.Write(">" & vbCrLf)
            If Convert.ToString(HomeSection.Show_EN.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Show_EN.ListViewValue)
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Show_EN.ListViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Special_AR.CellAttributes)
            __w.Write(">" & vbCrLf)
            If Convert.ToString(HomeSection.Special_AR.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Special_AR.ListViewValue)
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Special_AR.ListViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(HomeSection.Special_EN.CellAttributes)
            __w.Write(">" & vbCrLf)
            If Convert.ToString(HomeSection.Special_EN.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Special_EN.ListViewValue)
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(HomeSection.Special_EN.ListViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End While
        ' The reader stays open through the whole loop because every row reads from it. It is
        ' released only once all rows are written.
        HomeSection_delete.Recordset.Close()
        HomeSection_delete.Recordset.Dispose()
        __w.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
        ' The delete button's caption is the localized DeleteBtn phrase, passed through the shared
        ' button-caption helper.
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("DeleteBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        HomeSection_delete.ShowPageFooter()
        ' The script block is left for table-specific startup code and currently does nothing.
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As HomeSectiondelete)
        ' Code page 65001 is UTF-8, which matches the UTF-8 resource writes in __RenderContent.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        ' The culture is set before the content template is registered, so the Language phrases
        ' rendered later use it.
        Me.InitializeCulture()
        ' The "Content" name must match a placeholder in masterpage.master for
        ' __BuildControlContent to run.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The instance is pointed at the shared resource before the tree is built, so the resource
        ' offsets used during rendering refer to the loaded data.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1213791805
    End Function

    <DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' This adds nothing to the base handling and simply passes the request through.
        MyBase.ProcessRequest(context)
    End Sub

End Class

End Namespace
