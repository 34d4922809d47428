Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class ApplicationServicesedit
	Inherits Global.ApplicationServicesedit

	''' <summary>
	''' Shared by every instance and set once the first constructor has filled the two fields below,
	''' so later instances skip reading them again.
	''' </summary>
	Private Shared __initialized As Boolean
	Private Shared __stringResource As Object
	Private Shared __fileDependencies As Object

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		' Set on every instance before the shared check, because it is per-page state.
		Me.AppRelativeVirtualPath = "~/Admin/ApplicationServicesedit.aspx"
		If Not __initialized Then
			__stringResource = Me.ReadStringResource()
			' An upper bound of 5 gives six slots, indices 0 to 5, one for each path listed.
			Dim dependencies(5) As String
			dependencies(0) = "~/Admin/ApplicationServicesedit.aspx"
			dependencies(1) = "~/Admin/ewmenu.ascx"
			dependencies(2) = "~/Admin/ewmenu.ascx.vb"
			dependencies(3) = "~/Admin/masterpage.master"
			dependencies(4) = "~/Admin/masterpage.master.vb"
			dependencies(5) = "~/Admin/ApplicationServicesedit.aspx.vb"
			__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
			__initialized = True
		End If
		' Applied to each instance; ScriptTimeout is measured in seconds.
		Me.Server.ScriptTimeout = 30000000
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
		' Sends all content output to __RenderContent instead of adding child controls.
		__ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
	End Sub

	Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
		' Writes a stored UTF-8 slice of the markup by offset and length. The slices are
		' consecutive: 21149 + 888 = 22037 starts the next one, and 22037 + 1120 = 23157 starts
		' the one after.
		Me.WriteUTF8ResourceString(__w, 21149, 888, True)
		' The caption is JavaScript-encoded because it lands inside a string literal of the
		' validation script, which the next Write closes with a quote.
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(ApplicationServices.ApplicationID.FldCaption))
		' Adds a required check for ServiceName: if the element exists and has no value, the
		' script reports EnterRequiredField followed by the caption.
		__w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_ServiceName""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(ApplicationServices.ServiceName.FldCaption))
		__w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_ServiceDescription""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(ApplicationServices.ServiceDescription.FldCaption))
		Me.WriteUTF8ResourceString(__w, 22037, 1120, True)
		' Turns on the client validation built above for this form.
		__w.Write(vbCrLf & "ApplicationServices_edit.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
		Me.WriteUTF8ResourceString(__w, 23157, 473, True)
		__w.Write(Language.Phrase("Edit"))
		__w.Write("&nbsp;")
		__w.Write(Language.Phrase("TblTypeTABLE"))
		__w.Write(ApplicationServices.TableCaption)
		__w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
		__w.Write(ApplicationServices.ReturnUrl)
		__w.Write(""">")
		__w.Write(Language.Phrase("GoBack"))
		__w.Write("</a></p>" & vbCrLf)
		ApplicationServices_edit.ShowPageHeader()
		ApplicationServices_edit.ShowMessage()
		Me.WriteUTF8ResourceString(__w, 23630, 472, True)
		' Each field row is written only when its Visible flag is set, and all three rows share
		' the table's RowAttributes.
		If ApplicationServices.ApplicationID.Visible Then
			__w.Write(vbCrLf & vbTab & "<tr id=""r_ApplicationID""")
			__w.Write(ApplicationServices.RowAttributes)
			__w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
			__w.Write(ApplicationServices.ApplicationID.FldCaption)
			__w.Write(Language.Phrase("FieldRequiredIndicator"))
			__w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
			__w.Write(ApplicationServices.ApplicationID.CellAttributes)
			__w.Write("><span id=""el_ApplicationID"">" & vbCrLf & "<select id=""x_ApplicationID"" name=""x_ApplicationID""")
			__w.Write(ApplicationServices.ApplicationID.EditAttributes)
			__w.Write(">" & vbCrLf)
			' Reset on each render and cleared once an option matches the current value.
			emptywrk = True
			' Each item of the list is read as a row, with index 0 as the option value and index 1
			' as its display text. Any other EditValue type leaves the select without options.
			If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(ApplicationServices.ApplicationID.EditValue) Then
				alwrk = ApplicationServices.ApplicationID.EditValue
				For i As Integer = 0 To alwrk.Count - 1
					odwrk = alwrk(i)
					' Every row whose key matches CurrentValue under ew_SameStr gets the selected
					' attribute. For example, a current value of 3 selects the option whose value
					' is 3.
					If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), ApplicationServices.ApplicationID.CurrentValue) Then
						selwrk = " selected=""selected"""
						emptywrk = False
					Else
						selwrk = ""
					End If
					__w.Write(vbCrLf & "<option value=""")
					__w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
					__w.Write("""")
					__w.Write(selwrk)
					__w.Write(">" & vbCrLf)
					__w.Write(odwrk(1))
					__w.Write(vbCrLf & "</option>" & vbCrLf)
				Next
			End If
			__w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
			__w.Write(ApplicationServices.ApplicationID.CustomMsg)
			__w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
		End If
		If ApplicationServices.ServiceName.Visible Then
			__w.Write(vbCrLf & vbTab & "<tr id=""r_ServiceName""")
			__w.Write(ApplicationServices.RowAttributes)
			__w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
			__w.Write(ApplicationServices.ServiceName.FldCaption)
			__w.Write(Language.Phrase("FieldRequiredIndicator"))
			__w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
			__w.Write(ApplicationServices.ServiceName.CellAttributes)
			' The size and maxlength are fixed in the markup, and EditValue follows as the
			' prefilled value.
			__w.Write("><span id=""el_ServiceName"">" & vbCrLf & "<input type=""text"" name=""x_ServiceName"" id=""x_ServiceName"" size=""80"" maxlength=""500"" value=""")
			__w.Write(ApplicationServices.ServiceName.EditValue)
			__w.Write("""")
			__w.Write(ApplicationServices.ServiceName.EditAttributes)
			__w.Write(" />" & vbCrLf & "</span>")
			__w.Write(ApplicationServices.ServiceName.CustomMsg)
			__w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
		End If
		If ApplicationServices.ServiceDescription.Visible Then
			__w.Write(vbCrLf & vbTab & "<tr id=""r_ServiceDescription""")
			__w.Write(ApplicationServices.RowAttributes)
			__w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
			__w.Write(ApplicationServices.ServiceDescription.FldCaption)
			__w.Write(Language.Phrase("FieldRequiredIndicator"))
			__w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
			__w.Write(ApplicationServices.ServiceDescription.CellAttributes)
			__w.Write("><span id=""el_ServiceDescription"">" & vbCrLf & "<textarea name=""x_ServiceDescription"" id=""x_ServiceDescription"" cols=""35"" rows=""4""")
			__w.Write(ApplicationServices.ServiceDescription.EditAttributes)
			__w.Write(">")
			' The description's edit value goes between the textarea tags, not into an attribute.
			__w.Write(ApplicationServices.ServiceDescription.EditValue)
			__w.Write("</textarea>" & vbCrLf & "</span>")
			__w.Write(ApplicationServices.ServiceDescription.CustomMsg)
			__w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
		End If
		__w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<input type=""hidden"" name=""x_ApplicationServiceID"" id=""x_ApplicationServiceID"" value=""")
		' Posts ApplicationServiceID back with the form in a hidden field, HTML-encoded.
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(ApplicationServices.ApplicationServiceID.CurrentValue))
		__w.Write(""" />" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
		__w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("EditBtn")))
		__w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
		ApplicationServices_edit.ShowPageFooter()
		__w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Private Sub __BuildControlTree(ByVal __ctrl As ApplicationServicesedit)
		' Code page 65001 is UTF-8, which matches the UTF-8 slices written at render time.
		__ctrl.CodePage = 65001
		__ctrl.MasterPageFile = "masterpage.master"
		Me.InitializeCulture()
		' Registers the builder for the master page's Content placeholder. The page itself adds
		' only a line break as a literal.
		Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
		Dim parser As System.Web.UI.IParserAccessor = __ctrl
		parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub FrameworkInitialize()
		MyBase.FrameworkInitialize()
		' Has to run before rendering, because WriteUTF8ResourceString reads through this pointer.
		Me.SetStringResourcePointer(__stringResource, 0)
		__BuildControlTree(Me)
		' Attaches the cached list of six paths to this instance.
		Me.AddWrappedFileDependencies(__fileDependencies)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Overrides Function GetTypeHashCode() As Integer
		' Returns a fixed value for this page type.
		Return 349470747
	End Function

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
		' Hands request handling entirely to the base page.
		MyBase.ProcessRequest(context)
	End Sub

End Class
End Namespace
