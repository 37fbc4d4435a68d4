''' <summary>
''' Drives the requisition page over HTTP as a browser does, against the site and database that
''' site.sh starts. Each test starts from the sample data.
''' </summary>
Public Class RequisitionPageTests

    Private Const Site As String = "http://127.0.0.1:8089/"
    Private Const PageUrl As String = Site & "Indent/IndentOutletRequistion.aspx"
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Private LastUrl, Html As String

    Public Sub New()
        Sql("\i " & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/indent.sql"))
    End Sub

    Private Shared Function Sql(ByVal command As String) As String
        Dim psql As Process = Process.Start(New ProcessStartInfo("psql", "-qtAX postgresql://indent:indent@127.0.0.1/indent -c """ & command & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = psql.StandardOutput.ReadToEnd()
        psql.WaitForExit()
        Return output.Trim()
    End Function

    Private Shared Function Day(ByVal offset As Integer) As String
        Return Date.Today.AddDays(offset).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub Send(ByVal url As String, Optional ByVal form As Dictionary(Of String, String) = Nothing)
        Dim response As HttpResponseMessage = If(form Is Nothing, Client.GetAsync(url), Client.PostAsync(url, New FormUrlEncodedContent(form))).Result
        LastUrl = response.RequestMessage.RequestUri.ToString()
        Html = response.Content.ReadAsStringAsync().Result
    End Sub

    Private Function Inputs() As List(Of Dictionary(Of String, String))
        Dim list As New List(Of Dictionary(Of String, String))
        For Each input As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim attributes As New Dictionary(Of String, String)
            For Each a As Match In Regex.Matches(input.Value, "([\w-]+)=""([^""]*)""")
                ' A browser keeps the first of two attributes of the same name.
                If Not attributes.ContainsKey(a.Groups(1).Value) Then attributes(a.Groups(1).Value) = WebUtility.HtmlDecode(a.Groups(2).Value)
            Next
            list.Add(attributes)
        Next
        Return list
    End Function

    Private Function Value(ByVal name As String) As String
        Dim input As Dictionary(Of String, String) = Inputs().First(Function(a) a.ContainsKey("name") AndAlso a("name") = name)
        Return If(input.ContainsKey("value"), input("value"), "")
    End Function

    Private Function Named(ByVal ending As String) As List(Of String)
        Return Inputs().Where(Function(a) a.ContainsKey("name") AndAlso a("name").EndsWith(ending)).Select(Function(a) If(a.ContainsKey("value"), a("value"), a("name"))).ToList()
    End Function

    ''' <summary>
    ''' Posts the last page's form back as a browser does (no buttons, disabled inputs or unticked
    ''' boxes), with the given name and value pairs changed; a value of Nothing leaves that field out.
    ''' </summary>
    Private Sub Post(ByVal ParamArray fields() As String)
        Dim form As New Dictionary(Of String, String)
        For Each a As Dictionary(Of String, String) In Inputs()
            Dim type As String = If(a.ContainsKey("type"), a("type"), "text")
            If a.ContainsKey("name") AndAlso Not a.ContainsKey("disabled") AndAlso type <> "submit" AndAlso type <> "button" AndAlso (type <> "checkbox" OrElse a.ContainsKey("checked")) Then
                form(a("name")) = If(a.ContainsKey("value"), a("value"), If(type = "checkbox", "on", ""))
            End If
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            If fields(i + 1) Is Nothing Then form.Remove(fields(i)) Else form(fields(i)) = fields(i + 1)
        Next
        Send(LastUrl, form)
    End Sub

    Private Sub SignIn(Optional ByVal outlet As String = "OUT1")
        Send(Site & "Login.aspx?ReturnUrl=%2fIndent%2fIndentOutletRequistion.aspx")
        Post("txtUserCode", "U1", "txtUserName", "Tester", "txtOutletCode", outlet, "btnSignIn", "Sign in")
    End Sub

    Private Sub PickStore(ByVal code As String, ByVal name As String)
        Post("txtStore", name, "hdnStore", code, "hdnStoreName", name, "__EVENTTARGET", "btnSetDate")
    End Sub

    <Fact>
    Public Sub OpeningThePageAsksForSignInFirst()
        Send(PageUrl)
        Assert.Contains("/Login.aspx?ReturnUrl=", LastUrl)
        Post("txtUserCode", "U1", "txtUserName", "Tester", "txtOutletCode", "OUT1", "btnSignIn", "Sign in")
        Assert.Equal(PageUrl, LastUrl)
        Assert.Contains("Load();", Html)
    End Sub

    <Fact>
    Public Sub SetDateProposesTheTwoDaysAfterTheLastRequisition()
        SignIn()
        PickStore("ST1", "Main Pharmacy")
        Assert.Equal({Day(-9), Day(-8)}, {Value("txtFromDate"), Value("txtToDate")})
        PickStore("ST2", "General Store")
        Assert.Equal({Day(-2), Day(-1)}, {Value("txtFromDate"), Value("txtToDate")})
    End Sub

    <Fact>
    Public Sub ProcessListsWhatTheStoreConsumedInTheRange()
        SignIn()
        PickStore("ST2", "General Store")
        Post("__EVENTTARGET", "btnLoad")
        Assert.Equal({"IT3", "IT1"}, Named("hdnItCode"))
        Assert.Equal({"2", "12"}, Named("hdnQty"))
        Assert.Contains("LoadView();", Html)
    End Sub

    <Fact>
    Public Sub ProcessRefusesABadStoreOrRange()
        SignIn()
        Post("__EVENTTARGET", "btnLoad")
        Assert.Contains("ShowError('Warning','Select store ');", Html)
        PickStore("ST2", "General Store")
        Post("txtStore", "General", "__EVENTTARGET", "btnLoad")
        Assert.Contains("ShowError('Warning','Invalid store ');", Html)
        Post("txtStore", "General Store", "txtToDate", Day(-3), "__EVENTTARGET", "btnLoad")
        Assert.Contains("ShowError('Warning','To date should be greater than from date');", Html)
        Post("txtToDate", Day(0), "__EVENTTARGET", "btnLoad")
        Assert.Contains("ShowError('Warning','Cannot request on current date ');", Html)
        Post("txtToDate", Day(1), "__EVENTTARGET", "btnLoad")
        Assert.Contains("ShowError('Warning','Cannot request on future date ');", Html)
        ' Meanwhile another requisition of the store has been saved up to the from date itself.
        Sql("UPDATE outlet_store SET oud_laststorereqdt = current_date - 2 WHERE oud_storecode = 'ST2'")
        Post("txtToDate", Day(-1), "__EVENTTARGET", "btnLoad")
        Assert.Contains("ShowError('Warning','Auto requisition already done upto " & Day(-2) & " ');", Html)
        PickStore("ST1", "Main Pharmacy")
        Post("__EVENTTARGET", "btnLoad")
        Assert.Contains("ShowError('Warning','No data found');", Html)
    End Sub

    <Fact>
    Public Sub SaveKeepsTheTickedLinesAndMovesTheLastDateOn()
        SignIn()
        PickStore("ST2", "General Store")
        Post("__EVENTTARGET", "btnLoad")
        Post(Named("chkActive")(0), Nothing, "__EVENTTARGET", "btnSave")
        Assert.Contains("ShowError('Info','Data saved successfully');", Html)
        Assert.Contains("UserMsgBox('Do you want to print ?','Print Confirmation');", Html)
        Assert.Contains("data-code=""" & Sql("SELECT max(srq_slno) FROM store_req") & """", Html)
        Assert.Equal("IT1|12|40", Sql("SELECT it_code, srn_qty, srn_qoh FROM store_req_item"))
        Assert.Equal(Day(-1), Sql("SELECT to_char(oud_laststorereqdt, 'DD/MM/YYYY') FROM outlet_store WHERE oud_storecode = 'ST2'"))

        PickStore("ST1", "Main Pharmacy")
        Post("txtToDate", Day(-5), "__EVENTTARGET", "btnLoad")
        Dim unticked As String() = Named("chkActive").SelectMany(Function(name) {name, Nothing}).ToArray()
        Post(unticked.Concat({"__EVENTTARGET", "btnSave"}).ToArray())
        Assert.Contains("ShowError('Warning','No data to save');", Html)
    End Sub

    <Fact>
    Public Sub CancelClearsTheForm()
        SignIn()
        PickStore("ST2", "General Store")
        Post("__EVENTTARGET", "btnLoad")
        Post("__EVENTTARGET", "btnCancel")
        Assert.Equal({"", "", "", ""}, {Value("txtStore"), Value("hdnStore"), Value("txtFromDate"), Value("txtToDate")})
        Assert.Empty(Named("hdnQty"))
        Assert.Contains("Load();", Html)
    End Sub

    <Fact>
    Public Sub PrintConfirmationClicksPrintOnlyAfterASave()
        SignIn()
        Post("__EVENTTARGET", "MsgButton")
        Assert.DoesNotContain("$('#btnPrint').trigger('click');", Html)
        Post("hdnActionState", "Print", "__EVENTTARGET", "MsgButton")
        Assert.Contains("$('#btnPrint').trigger('click');", Html)
    End Sub

    <Fact>
    Public Sub StoreLookupGivesTheMatchingStoresOfTheOutletOnly()
        SignIn()
        Send(Site & "Indent/StoreLookup.ashx?term=pharm")
        Assert.Equal("[{""code"":""ST1"",""value"":""Main Pharmacy""}]", Html)
        SignIn("OUT2")
        Send(Site & "Indent/StoreLookup.ashx?term=store")
        Assert.Equal("[]", Html)
    End Sub

    <Fact>
    Public Sub PrintViewShowsASavedRequisition()
        SignIn()
        PickStore("ST2", "General Store")
        Post("__EVENTTARGET", "btnLoad")
        Post("__EVENTTARGET", "btnSave")
        Send(Site & "Indent/IndentRequisitionPrint.aspx?code=" & Sql("SELECT max(srq_slno) FROM store_req"))
        Assert.Matches("CEFTRIAXONE 1G INJECTION</td>\s*<td[^>]*>2</td>[\s\S]*PARACETAMOL 500MG TABLET</td>\s*<td[^>]*>12</td>", Html)
        Assert.Contains("window.print();", Html)
        Send(Site & "Indent/IndentRequisitionPrint.aspx?code=999")
        Assert.Contains("Requisition not found", Html)
        Assert.DoesNotContain("window.print();", Html)
    End Sub

End Class
