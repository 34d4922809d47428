''' <summary>
''' Drives the served site over HTTP the way a browser does (test.sh serves a fresh copy of it;
''' SITE_URL names another). Each test works on records of its own.
''' </summary>
Public Class SiteTests

    ''' <summary>
    ''' Redirects are not followed, so a test can read the 302 and its Location. SITE_URL overrides
    ''' the default host, and relative paths resolve under /Admin/.
    ''' </summary>
    Private Shared ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {
        .BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8090") & "/Admin/")}

    ''' <summary>
    ''' Fails the test unless the answer is 200. It blocks on .Result and returns the body.
    ''' </summary>
    Private Shared Function Html(ByVal url As String) As String
        Dim response As HttpResponseMessage = Client.GetAsync(url).Result
        Assert.Equal(Net.HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ' Where the answer to a GET, or to a POST of "name=value" fields, sends the browser
    Private Shared Function Redirect(ByVal url As String, ByVal ParamArray fields() As String) As String
        Dim response As HttpResponseMessage
        If fields.Length = 0 Then
            response = Client.GetAsync(url).Result
        Else
            response = Post(url, fields)
        End If
        ' A redirect is answered with 302 Found, and anything else fails here.
        Assert.Equal(Net.HttpStatusCode.Found, response.StatusCode)
        Return response.Headers.Location.ToString()
    End Function

    Private Shared Function Post(ByVal url As String, ByVal fields() As String) As HttpResponseMessage
        ' The name is the text before the first "=" and the value is all after it. For example,
        ' "s=abc==" keeps its padding as "abc==". FormUrlEncodedContent encodes characters such as
        ' &.
        Dim pairs = fields.Select(Function(f) New KeyValuePair(Of String, String)(f.Split("="c)(0), f.Substring(f.IndexOf("="c) + 1)))
        Return Client.PostAsync(url, New FormUrlEncodedContent(pairs)).Result
    End Function

    Private Shared Function Selected(ByVal value As Integer, ByVal text As String) As String
        ' The option markup with its value selected, and the text on its own line between line
        ' breaks.
        Return "<option value=""" & value & """ selected=""selected"">" & vbCrLf & text & vbCrLf
    End Function

    ''' <summary>
    ''' The master fields of branch 2 for posts that save its grid. Fields left out of this list are
    ''' absent from the post.
    ''' </summary>
    Private Shared ReadOnly Branch2 As String() = {"a_edit=U", "x_BranchID=2", "x_CompanyID=2", "x_CountryID=2", "x_CityID=3", "x_Name_Unused=Cairo Branch", "x_Show=1", "x_Sort=2"}

    <Fact>
    Public Sub ApplicationServiceEditShowsTheRecordInTheMasterPage()
        Dim page As String = Html("ApplicationServicesedit.aspx?ApplicationServiceID=2")
        Assert.Contains("<script type=""text/javascript"" src=""js/ew.js""></script>", page)
        Assert.Contains("<p class=""aspnetmaker ewTitle"">Edit&nbsp;Table: Application Services</p>", page)
        Assert.Contains("<a href=""ApplicationServiceslist.aspx"">Go Back</a>", page)
        Assert.Contains(Selected(1, "Flights"), page)
        ' Only the stored application is selected.
        Assert.Equal(1, Regex.Matches(page, "selected=").Count)
        Assert.Contains("id=""x_ServiceName"" size=""80"" maxlength=""500"" value=""Seat selection""", page)
        Assert.Contains(">Choose a seat when booking a flight</textarea>", page)
        Assert.Contains("id=""x_ApplicationServiceID"" value=""2""", page)
        ' Where the resource's slices meet what the page class writes
        Assert.Contains("ewLanguage.Phrase(""EnterRequiredField"") + "" - Application"");" & vbCrLf & vbTab & vbTab & "elm", page)
        Assert.Contains(""" - Service Description"");" & vbLf & vbTab & "}", page)
        Assert.Contains("is true:" & vbCrLf & "ApplicationServices_edit.ValidateRequired = true;", page)
        Assert.Contains("<input type=""hidden"" name=""a_edit"" id=""a_edit"" value=""U"" />", page)
        Assert.Contains("value=""Edit"" />" & vbCrLf & "</form>", page)
    End Sub

    <Fact>
    Public Sub CompanyBranchEditShowsActiveCountriesAndTheCountrysCities()
        ' Only active countries are listed, and only the cities of country 2, the branch's stored
        ' country.
        Dim page As String = Html("CompanyBranchedit.aspx?BranchID=2")
        Assert.Contains(Selected(2, "Travel Co Holidays"), page)
        Assert.Contains(Selected(2, "Egypt"), page)
        Assert.Contains(">" & vbCrLf & "United Arab Emirates", page)
        Assert.DoesNotContain("Atlantis", page)
        Assert.Contains(Selected(3, "Cairo"), page)
        Assert.Contains(">" & vbCrLf & "Alexandria", page)
        Assert.DoesNotContain("Dubai", page)
        Assert.Contains("id=""x_Name_Unused"" size=""30"" maxlength=""500"" value=""Cairo Branch""", page)
        Assert.Contains("id=""x_Show"" value=""1"" checked=""checked"" />", page)
        ' The single quotes in the onchange handler come out as &#39; after encoding.
        Assert.Contains("onchange=""ew_UpdateOpt(&#39;x_CityID&#39;,&#39;x_CountryID&#39;,true);""", page)
        Assert.Contains("""Incorrect integer - Sort"");" & vbLf, page)
    End Sub

    <Fact>
    Public Sub HomeSectionDeleteListsTheChosenSections()
        ' Two keys as repeated key_m values in the query string.
        Dim page As String = Html("HomeSectiondelete.aspx?key_m=1&key_m=2")
        Assert.Contains("<div>Offers</div>", page)
        Assert.Contains("<div>Hotels &amp; Resorts</div>", page)
        Assert.DoesNotContain("Trips", page)
        Assert.Equal(2, Regex.Matches(page, "name=""key_m""").Count)
        Assert.Contains("value=""2"" />", page)
        Assert.Equal(5, Regex.Matches(page, " checked onclick").Count)
        Assert.Contains("</script>" & vbCrLf & "<p class=""aspnetmaker ewTitle"">Delete&nbsp;", page)
    End Sub

    ''' <summary>
    ''' A good post redirects to the list. A post the database refuses answers 200 with the message
    ''' and the posted values, and leaves the stored record as it was.
    ''' </summary>
    <Fact>
    Public Sub ApplicationServiceEditSavesAndShowsAFailedSave()
        Assert.EndsWith("/Admin/ApplicationServiceslist.aspx", Redirect("ApplicationServicesedit.aspx?ApplicationServiceID=1",
            "a_edit=U", "x_ApplicationServiceID=1", "x_ApplicationID=3", "x_ServiceName=Suites & rooms", "x_ServiceDescription=Book suites"))
        Dim page As String = Html("ApplicationServicesedit.aspx?ApplicationServiceID=1")
        Assert.Contains(Selected(3, "Holidays"), page)
        Assert.Contains("value=""Suites &amp; rooms""", page)
        Assert.Contains(">Book suites</textarea>", page)
        ' The database refuses an empty name: the form comes back with what was posted
        Dim response As HttpResponseMessage = Post("ApplicationServicesedit.aspx?ApplicationServiceID=1",
            {"a_edit=U", "x_ApplicationServiceID=1", "x_ApplicationID=1", "x_ServiceName=", "x_ServiceDescription=Not saved"})
        page = response.Content.ReadAsStringAsync().Result
        Assert.Equal(Net.HttpStatusCode.OK, response.StatusCode)
        Assert.Contains("<p class=""ewMessage"">", page)
        Assert.Contains(">Not saved</textarea>", page)
        Assert.Contains(">Book suites</textarea>", Html("ApplicationServicesedit.aspx?ApplicationServiceID=1"))
    End Sub

    <Fact>
    Public Sub EditPagesSendAnUnknownKeyToTheList()
        ' An unknown key and a missing key both end at the list. The missing one is bound as NULL
        ' and matches nothing.
        Assert.EndsWith("/Admin/ApplicationServiceslist.aspx", Redirect("ApplicationServicesedit.aspx?ApplicationServiceID=999"))
        Assert.EndsWith("/Admin/CompanyBranchlist.aspx", Redirect("CompanyBranchedit.aspx"))
    End Sub

    ''' <summary>
    ''' Show is left out, so it is saved as 0 and its box comes back unticked. Empty Fax and Sort
    ''' come back empty.
    ''' </summary>
    <Fact>
    Public Sub CompanyBranchEditSavesEveryFieldWithShowUnticked()
        Assert.EndsWith("/Admin/CompanyBranchlist.aspx", Redirect("CompanyBranchedit.aspx?BranchID=1",
            "a_edit=U", "x_BranchID=1", "x_CompanyID=2", "x_CountryID=2", "x_CityID=4", "x_Name_Unused=Alexandria Branch",
            "x_zEmail=alex@example.com", "x_Tele=+20 3 000", "x_Fax=", "x_WorkingHours=Sat-Thu", "x_GoogleMap=map", "x_Sort="))
        Dim page As String = Html("CompanyBranchedit.aspx?BranchID=1")
        Assert.Contains(Selected(2, "Travel Co Holidays"), page)
        Assert.Contains(Selected(2, "Egypt"), page)
        Assert.Contains(Selected(4, "Alexandria"), page)
        Assert.Contains("value=""Alexandria Branch""", page)
        Assert.Contains("value=""alex@example.com""", page)
        Assert.Contains("value=""+20 3 000""", page)
        Assert.Contains("id=""x_Fax"" size=""30"" maxlength=""50"" value=""""", page)
        Assert.Contains(">Sat-Thu</textarea>", page)
        Assert.Contains(">map</textarea>", page)
        Assert.Contains("id=""x_Show"" value=""1"" />", page)
        Assert.Contains("id=""x_Sort"" size=""30"" value=""""", page)
    End Sub

    <Fact>
    Public Sub LookupAnswersOnlyWhatTheSiteEncrypted()
        Dim page As String = Html("CompanyBranchedit.aspx?BranchID=2")
        ' The encrypted city SQL is read from the page's hidden input, as the script would send
        ' it.
        Dim citySql As String = Regex.Match(page, "id=""s_x_CityID"" value=""([^""]*)""").Groups(1).Value
        Dim lookup = Function(fields() As String) Post("ewlookup.aspx", fields).Content.ReadAsStringAsync().Result
        Assert.Equal("[[""4"",""Alexandria""],[""3"",""Cairo""]]", lookup({"s=" & citySql, "f=2"}))
        ' Two f values make the IN list @p0, @p1, so the cities of both countries come back in
        ' name order.
        Assert.Equal("[[""2"",""Abu Dhabi""],[""4"",""Alexandria""],[""3"",""Cairo""],[""1"",""Dubai""]]", lookup({"s=" & citySql, "f=1", "f=2"}))
        ' Plain SQL is not valid Base64, so Decrypt returns Nothing and there are no options.
        Assert.Equal("[]", lookup({"s=SELECT [CityID], [Name_Unused] FROM [dbo].[City]"}))
        ' Dropping 8 Base64 characters removes 6 bytes. The remaining length is then not a whole
        ' number of 8-byte blocks, Crypt throws, and the answer is [].
        Assert.Equal("[]", lookup({"s=" & citySql.Substring(8)}))
    End Sub

    <Fact>
    Public Sub CompanyBranchEditShowsAndSavesADetailGrid()
        Dim url As String = "CompanyBranchedit.aspx?BranchID=2&showdetail=CompanyBranchContactDictionary"
        Dim page As String = Html(url)
        ' The second row by Language holds ID 4.
        Assert.Contains("<input type=""hidden"" name=""x2_ID"" value=""4"" /><input type=""text"" name=""x2_Address"" size=""30"" value=""Tahrir Square, Cairo"" />", page)
        Assert.Contains("name=""key_count"" value=""2""", page)
        Assert.DoesNotContain("Corniche", page)
        ' Grid rows are posted with the master fields and saved with them before the redirect.
        Assert.EndsWith("/Admin/CompanyBranchlist.aspx", Redirect(url, Branch2.Concat({"key_count=2", "x1_ID=3", "x1_Address=ميدان التحرير", "x2_ID=4", "x2_Address=Nile Street, Cairo"}).ToArray()))
        page = Html(url)
        Assert.Contains("name=""x2_Address"" size=""30"" value=""Nile Street, Cairo""", page)
        ' Non-Latin text survives the save and the render.
        Assert.Contains("name=""x1_Address"" size=""30"" value=""ميدان التحرير""", page)
        ' Without showdetail, the page writes no grid inputs.
        Assert.DoesNotContain("x1_Address", Html("CompanyBranchedit.aspx?BranchID=2"))
    End Sub

    <Fact>
    Public Sub HomeSectionDeleteDeletesExactlyTheChosenSections()
        ' Deletes the two keys listed in the posted form.
        Assert.EndsWith("/Admin/HomeSectionlist.aspx", Redirect("HomeSectiondelete.aspx?key_m=3&key_m=4", "a_delete=D", "key_m=3", "key_m=4"))
        ' A list whose keys no longer have records is expected to send the browser to the list as
        ' well.
        Assert.EndsWith("/Admin/HomeSectionlist.aspx", Redirect("HomeSectiondelete.aspx?key_m=3&key_m=4"))
        ' The other sections are untouched.
        Assert.Contains("<div>Offers</div>", Html("HomeSectiondelete.aspx?HomeSectionID=1"))
        Assert.EndsWith("/Admin/HomeSectionlist.aspx", Redirect("HomeSectiondelete.aspx?key_m=999"))
    End Sub

End Class
