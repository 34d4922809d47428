Namespace ASP
''' <summary>
''' Renders the CompanyBranch edit form into the "Content" placeholder of masterpage.master. The
''' constructor caches the string resource and file dependencies once, in Shared fields.
''' FrameworkInitialize wires the content template. At render time __RenderContent writes the client
''' validation script, one table row per visible field, the hidden key, at most one detail grid and
''' the submit button.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class CompanyBranchedit
    Inherits Global.CompanyBranchedit

    ''' <summary>
    ''' Set by the first instance after it fills the two fields below, so later instances reuse
    ''' those values instead of reading them again.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Handle to the page's string resource. FrameworkInitialize passes it to
    ''' SetStringResourcePointer, and every WriteUTF8ResourceString call in __RenderContent reads
    ''' from it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the six paths listed in the constructor; FrameworkInitialize adds it to each
    ''' instance.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/CompanyBranchedit.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Dim dependencies(5) gives six elements, indexes 0 through 5, one for each path
            ' assigned below.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/CompanyBranchedit.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/CompanyBranchedit.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Sits outside the one-time block, so it runs for every instance; ScriptTimeout is
        ' measured in seconds.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' Building the template writes nothing itself; it only makes the content control render
        ' through __RenderContent, so all markup in the placeholder comes from that one method.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the edit form straight to the writer, in HTML order, so moving a block moves it on
    ''' the page. The CompanyBranch fields must already hold their edit values, captions, attributes
    ''' and Visible flags when this runs.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Writes a stretch of the shared string resource. The client check script is split between
        ' these resource blocks and the literal writes that follow, so each JavaScript check is
        ' only well formed while both sides stay in step.
        Me.WriteUTF8ResourceString(__w, 6330, 842, True)
        ' Each required-field message ends with the field caption, passed through ew_JsEncode2
        ' because it lands inside a JavaScript string literal that the next write closes with a
        ' quote and a parenthesis.
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyBranch.CompanyID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_CountryID""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyBranch.CountryID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_CityID""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyBranch.CityID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Name_Unused""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyBranch.Name_Unused.FldCaption))
        ' The Sort check differs from the required checks: it tests ew_CheckInteger on the value,
        ' skips elements of type hidden, and reports the field's FldErrMsg instead of the
        ' required-field phrase.
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Sort""];" & vbCrLf & vbTab & vbTab & "if (elm && elm.type != ""hidden"" && !ew_CheckInteger(elm.value)) // skip hidden field" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, """)
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyBranch.Sort.FldErrMsg))
        Me.WriteUTF8ResourceString(__w, 7172, 1114, True)
        ' Turns on the client checks written above for the CompanyBranch_edit form object.
        __w.Write(vbCrLf & "CompanyBranch_edit.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 8286, 461, True)
        __w.Write(Language.Phrase("Edit"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(CompanyBranch.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(CompanyBranch.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        ' Called at this point in the sequence, after the back link and before the field table is
        ' opened.
        CompanyBranch_edit.ShowPageHeader()
        CompanyBranch_edit.ShowMessage()
        Me.WriteUTF8ResourceString(__w, 8747, 448, True)
        ' A row is written only when the field's Visible flag is set. For a hidden required field
        ' no x_ element exists, and the script's `elm &&` test then skips that check instead of
        ' failing.
        If CompanyBranch.CompanyID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CompanyID""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.CompanyID.FldCaption)
            ' Only CompanyID, CountryID, CityID and Name_Unused get this indicator after their
            ' caption, the same four fields the client script checks for a value.
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.CompanyID.CellAttributes)
            __w.Write("><span id=""el_CompanyID"">" & vbCrLf & "<select id=""x_CompanyID"" name=""x_CompanyID""")
            __w.Write(CompanyBranch.CompanyID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            ' Options come from EditValue only when it is an ArrayList; anything else leaves an
            ' empty select. Each entry is read as a row whose element 0 is the option value and
            ' element 1 its display text.
            If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyBranch.CompanyID.EditValue) Then
                alwrk = CompanyBranch.CompanyID.EditValue
                For i As Integer = 0 To alwrk.Count - 1
                    odwrk = alwrk(i)
                    ' Every row that matches CurrentValue under ew_SameStr is marked selected. For
                    ' example, CurrentValue 7 and a row value "7" produce the selected attribute.
                    ' Non-matching rows reset selwrk to empty, so the previous row's mark does not
                    ' carry over.
                    If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CompanyBranch.CompanyID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    ' The option value sits inside a quoted attribute and is written through
                    ' ew_HtmlEncode.
                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.CompanyID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.CountryID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CountryID""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.CountryID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.CountryID.CellAttributes)
            __w.Write("><span id=""el_CountryID"">" & vbCrLf)
            ' Set before EditAttributes is written so the handler appears among the select's
            ' attributes. Changing the country calls ew_UpdateOpt with x_CityID as the first
            ' argument and x_CountryID as the second.
            CompanyBranch.CountryID.EditAttrs("onchange") = "ew_UpdateOpt('x_CityID','x_CountryID',true);"
            __w.Write(vbCrLf & "<select id=""x_CountryID"" name=""x_CountryID""")
            __w.Write(CompanyBranch.CountryID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyBranch.CountryID.EditValue) Then
                alwrk = CompanyBranch.CountryID.EditValue
                For i As Integer = 0 To alwrk.Count - 1
                    odwrk = alwrk(i)
                    If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CompanyBranch.CountryID.CurrentValue) Then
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
            __w.Write(vbCrLf & "</select>" & vbCrLf)
            ' Country lookup query: the active-website condition goes into sLookupTblFilter, a
            ' Shared field of AspNetMaker9_Travel_System_Centralized, and is wrapped in
            ' parentheses as the WHERE clause.
            sSqlWrk = "SELECT [CountryID], [Name_Unused], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld] FROM [dbo].[Country]"
            sWhereWrk = ""
            AspNetMaker9_Travel_System_Centralized.sLookupTblFilter = "[IsActiveWebsite] = 1"
            If AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(AspNetMaker9_Travel_System_Centralized.sLookupTblFilter) Then
                If sWhereWrk <> "" Then sWhereWrk &= " AND "
                sWhereWrk = sWhereWrk & "(" & AspNetMaker9_Travel_System_Centralized.sLookupTblFilter & ")"
            End If
            If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
            ' Traced, the text becomes "SELECT [CountryID], [Name_Unused], ... FROM
            ' [dbo].[Country] WHERE ([IsActiveWebsite] = 1) ORDER BY [Name_Unused] Asc".
            sSqlWrk &= " ORDER BY [Name_Unused] Asc"
            ' The finished SQL is encrypted with cTEA.Encrypt under EW_ENCRYPTION_KEY, and only
            ' that encrypted text is written into the hidden input s_x_CountryID.
            sSqlWrk = AspNetMaker9_Travel_System_Centralized.cTEA.Encrypt(sSqlWrk, EW_ENCRYPTION_KEY)
            __w.Write(vbCrLf & "<input type=""hidden"" name=""s_x_CountryID"" id=""s_x_CountryID"" value=""")
            __w.Write(sSqlWrk)
            ' lft_x_CountryID is written with an empty value, while lft_x_CityID below carries 1.
            __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""lft_x_CountryID"" id=""lft_x_CountryID"" value="""">" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.CountryID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.CityID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CityID""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.CityID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.CityID.CellAttributes)
            __w.Write("><span id=""el_CityID"">" & vbCrLf & "<select id=""x_CityID"" name=""x_CityID""")
            __w.Write(CompanyBranch.CityID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyBranch.CityID.EditValue) Then
                alwrk = CompanyBranch.CityID.EditValue
                For i As Integer = 0 To alwrk.Count - 1
                    odwrk = alwrk(i)
                    If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CompanyBranch.CityID.CurrentValue) Then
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
            __w.Write(vbCrLf & "</select>" & vbCrLf)
            sSqlWrk = "SELECT [CityID], [Name_Unused], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld] FROM [dbo].[City]"
            ' The city query is limited by "[CountryID] IN ({filter_value})". Nothing in this
            ' method replaces the placeholder, so it is encrypted into s_x_CityID as written. The
            ' WHERE test is always true here because sWhereWrk was just assigned.
            sWhereWrk = "[CountryID] IN ({filter_value})"
            If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
            sSqlWrk &= " ORDER BY [Name_Unused] Asc"
            sSqlWrk = AspNetMaker9_Travel_System_Centralized.cTEA.Encrypt(sSqlWrk, EW_ENCRYPTION_KEY)
            __w.Write(vbCrLf & "<input type=""hidden"" name=""s_x_CityID"" id=""s_x_CityID"" value=""")
            __w.Write(sSqlWrk)
            __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""lft_x_CityID"" id=""lft_x_CityID"" value=""1"">" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.CityID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.Name_Unused.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Name_Unused""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.Name_Unused.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.Name_Unused.CellAttributes)
            ' The value attribute takes Name_Unused.EditValue directly. The maxlength of 500 is
            ' enforced only by the browser.
            __w.Write("><span id=""el_Name_Unused"">" & vbCrLf & "<input type=""text"" name=""x_Name_Unused"" id=""x_Name_Unused"" size=""30"" maxlength=""500"" value=""")
            __w.Write(CompanyBranch.Name_Unused.EditValue)
            __w.Write("""")
            __w.Write(CompanyBranch.Name_Unused.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.Name_Unused.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.zEmail.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_zEmail""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.zEmail.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.zEmail.CellAttributes)
            ' zEmail, Tele and Fax follow the same text-input pattern with maxlength 50 and carry
            ' no required indicator or client value check.
            __w.Write("><span id=""el_zEmail"">" & vbCrLf & "<input type=""text"" name=""x_zEmail"" id=""x_zEmail"" size=""30"" maxlength=""50"" value=""")
            __w.Write(CompanyBranch.zEmail.EditValue)
            __w.Write("""")
            __w.Write(CompanyBranch.zEmail.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.zEmail.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.Tele.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Tele""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.Tele.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.Tele.CellAttributes)
            __w.Write("><span id=""el_Tele"">" & vbCrLf & "<input type=""text"" name=""x_Tele"" id=""x_Tele"" size=""30"" maxlength=""50"" value=""")
            __w.Write(CompanyBranch.Tele.EditValue)
            __w.Write("""")
            __w.Write(CompanyBranch.Tele.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.Tele.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.Fax.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Fax""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.Fax.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.Fax.CellAttributes)
            __w.Write("><span id=""el_Fax"">" & vbCrLf & "<input type=""text"" name=""x_Fax"" id=""x_Fax"" size=""30"" maxlength=""50"" value=""")
            __w.Write(CompanyBranch.Fax.EditValue)
            __w.Write("""")
            __w.Write(CompanyBranch.Fax.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.Fax.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.WorkingHours.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_WorkingHours""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.WorkingHours.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.WorkingHours.CellAttributes)
            ' A textarea takes its EditValue between the tags rather than in a value attribute, so
            ' EditAttributes is written before the closing > of the opening tag.
            __w.Write("><span id=""el_WorkingHours"">" & vbCrLf & "<textarea name=""x_WorkingHours"" id=""x_WorkingHours"" cols=""35"" rows=""4""")
            __w.Write(CompanyBranch.WorkingHours.EditAttributes)
            __w.Write(">")
            __w.Write(CompanyBranch.WorkingHours.EditValue)
            __w.Write("</textarea>" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.WorkingHours.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.GoogleMap.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_GoogleMap""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.GoogleMap.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.GoogleMap.CellAttributes)
            __w.Write("><span id=""el_GoogleMap"">" & vbCrLf & "<textarea name=""x_GoogleMap"" id=""x_GoogleMap"" cols=""35"" rows=""4""")
            __w.Write(CompanyBranch.GoogleMap.EditAttributes)
            __w.Write(">")
            __w.Write(CompanyBranch.GoogleMap.EditValue)
            __w.Write("</textarea>" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.GoogleMap.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.Show.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.Show.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.Show.CellAttributes)
            __w.Write("><span id=""el_Show"">" & vbCrLf)
            ' The box is checked only when CurrentValue equals "1" under ew_SameStr. A browser
            ' does not post an unchecked box at all, so the server then receives no x_Show value
            ' rather than "0".
            If AspNetMaker9_Travel_System_Centralized.ew_SameStr(CompanyBranch.Show.CurrentValue, "1") Then
                selwrk = " checked=""checked"""
            Else
                selwrk = ""
            End If
            __w.Write(vbCrLf & "<input type=""checkbox"" name=""x_Show"" id=""x_Show"" value=""1""")
            __w.Write(selwrk)
            __w.Write(CompanyBranch.Show.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.Show.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyBranch.Sort.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
            __w.Write(CompanyBranch.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyBranch.Sort.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyBranch.Sort.CellAttributes)
            ' Sort has no maxlength; its only check is the client ew_CheckInteger test in the
            ' script above.
            __w.Write("><span id=""el_Sort"">" & vbCrLf & "<input type=""text"" name=""x_Sort"" id=""x_Sort"" size=""30"" value=""")
            __w.Write(CompanyBranch.Sort.EditValue)
            __w.Write("""")
            __w.Write(CompanyBranch.Sort.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CompanyBranch.Sort.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Closes the field table, then writes BranchID, HTML-encoded, into a hidden input, so the
        ' record key is posted back even though no visible row shows it.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<input type=""hidden"" name=""x_BranchID"" id=""x_BranchID"" value=""")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyBranch.BranchID.CurrentValue))
        __w.Write(""" />" & vbCrLf & "<p />" & vbCrLf)
        ' At most one detail grid renders per request, since CurrentDetailTable cannot equal both
        ' names. Each grid also needs its own detail table's DetailEdit flag.
        If CompanyBranch.CurrentDetailTable = "CompanyBranchDictionary" AndAlso CompanyBranchDictionary.DetailEdit Then
            __w.Write(vbCrLf & "<br />" & vbCrLf)
            Dim sDetailQry As String = CompanyBranchDictionary.DetailParms
            ' BranchID is taken from the detail table object, not from CompanyBranch, and
            ' URL-encoded. For example, BranchID 12 with EventCancelled True appends
            ' "&BranchID=12&mastereventcancelled=1" to DetailParms.
            sDetailQry &= "&BranchID=" & AspNetMaker9_Travel_System_Centralized.ew_UrlEncode(CompanyBranchDictionary.BranchID.CurrentValue)
            sDetailQry &= "&mastereventcancelled=" & IIf(CompanyBranch.EventCancelled, "1", "0")
            ' Server.Execute runs the grid page inside the current request, passing the built
            ' query string.
            Me.Server.Execute("CompanyBranchDictionarygrid.aspx?" & sDetailQry)
            __w.Write(vbCrLf & "<br />" & vbCrLf)
        End If
        If CompanyBranch.CurrentDetailTable = "CompanyBranchContactDictionary" AndAlso CompanyBranchContactDictionary.DetailEdit Then
            __w.Write(vbCrLf & "<br />" & vbCrLf)
            Dim sContactDetailQry As String = CompanyBranchContactDictionary.DetailParms
            ' Same query pattern as the other detail grid, using CompanyBranchContactDictionary's
            ' DetailParms and BranchID but CompanyBranch's EventCancelled flag.
            sContactDetailQry &= "&BranchID=" & AspNetMaker9_Travel_System_Centralized.ew_UrlEncode(CompanyBranchContactDictionary.BranchID.CurrentValue)
            sContactDetailQry &= "&mastereventcancelled=" & IIf(CompanyBranch.EventCancelled, "1", "0")
            Me.Server.Execute("CompanyBranchContactDictionarygrid.aspx?" & sContactDetailQry)
            __w.Write(vbCrLf & "<br />" & vbCrLf)
        End If
        __w.Write(vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        ' The button caption is the "EditBtn" phrase passed through ew_BtnCaption.
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("EditBtn")))
        ' The ew_UpdateOpts call is written after </form>, so both selects it names already exist
        ' when it runs. It pairs x_CityID with x_CountryID and x_CountryID with itself, each with
        ' false, where the onchange handler passes true.
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "ew_UpdateOpts([['x_CityID','x_CountryID',false],['x_CountryID','x_CountryID',false]]);" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        ' Footer first, then an empty startup script block, as the last output of the content.
        CompanyBranch_edit.ShowPageFooter()
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As CompanyBranchedit)
        ' 65001 is the UTF-8 code page, in line with the WriteUTF8ResourceString calls used at
        ' render.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' The "Content" template is built by __BuildControlContent, which installs __RenderContent
        ' as the render method. Culture is initialized before the template is added.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        ' A single line-break literal is the only child parsed directly into the page; everything
        ' else comes through the master page and the content template.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        ' Order matters: the resource pointer must be set before any render-time
        ' WriteUTF8ResourceString call, and the control tree is built before the cached file
        ' dependencies are attached.
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns the same fixed value for every instance of this type.
        Return -657979290
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Adds nothing of its own; the request is handled entirely by the base implementation.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
