Imports System.IO
Imports System.Text.RegularExpressions
Imports Npgsql

''' <summary>The jobs of the Diet Request page, each through the running site (start.sh).</summary>
Public Class DietRequestTests
    Private ReadOnly Web As New Browser
    ''' <summary>
    ''' A fresh random IpNo for each test instance keeps each test's list and stored rows apart from
    ''' those of other tests and earlier runs.
    ''' </summary>
    Private ReadOnly IpNo As String = "IP" & Guid.NewGuid().ToString("N").Substring(0, 12)
    Private ReadOnly PagePath As String = "/EMR/DietRequest.aspx?IpNo=" & IpNo & "&Pt_No=PT01&DoCode=DR01"

    ''' <summary>One row of the list: its serial, status, requested date and which icons it shows.</summary>
    Private Class Row
        ''' <summary>
        ''' Del and StopIcon hold the icon input's name, or Nothing when the row doesn't show that
        ''' icon; ClickIcon posts that name.
        ''' </summary>
        Public Slno, Status, ReqDate, Remark, Del, StopIcon As String
    End Class

    Private Function Rows() As List(Of Row)
        Dim Found As New List(Of Row)
        ' Singleline lets the lazy match span the row's lines and stop at its own closing tag.
        For Each Tr As Match In Regex.Matches(Web.Html, "<tr id=""[^""]*trRow.*?</tr>", RegexOptions.Singleline)
            ' Picks the row's input whose name ends in "$" plus Id, because ASP.NET prefixes each
            ' control's name with its containers' names.
            Dim Input = Function(Id As String) Regex.Match(Tr.Value, "<input[^>]*name=""[^""]*\$" & Id & """[^>]*>").Value
            Found.Add(New Row With {
                .Slno = Browser.Attribute(Input("hdndrcslno"), "value"),
                .Status = Browser.Attribute(Input("hdnreqtype"), "value"),
                .ReqDate = Browser.Attribute(Input("hdnReqDate"), "value"),
                .Remark = Regex.Match(Tr.Value, "break-word;"">\s*(.*?)\s*</td>", RegexOptions.Singleline).Groups(1).Value,
                .Del = Browser.Attribute(Input("btnDel"), "name"),
                .StopIcon = Browser.Attribute(Input("btnstop"), "name")})
        Next
        Return Found
    End Function

    Private Sub SignIn()
        Web.Open(PagePath)
        ' Open has redirected to the login page, so this posts the login form; the first test
        ' shows it then lands back on PagePath.
        Web.PostBack("txtUserCode", "U01", "txtHoCode", "H01", "btnSignIn", "Sign in")
    End Sub

    Private Function Save(ByVal Remark As String, Optional ByVal RequestedDate As String = "14/12/2026") As String
        ' Dates are dd/MM/yyyy, and the button is posted with its caption the way a browser
        ' submits the clicked button.
        Return Web.PostBack("txtstartDate", "15/12/2026", "txtrequestedDate", RequestedDate, "txtremark", Remark, "btSave", "Save & Continue [Alt+S]")
    End Function

    Private Sub ClickIcon(ByVal Name As String)
        ' An image button arrives as its name plus .x and .y click coordinates, and any values
        ' count as a click.
        Web.PostBack(Name & ".x", "5", Name & ".y", "5")
    End Sub

    Private Sub Cancel(ByVal Row As Row)
        ClickIcon(Row.Del)
        ' The delete icon only brings back the confirm script CancelRequest(); this second post,
        ' targeting btncancelreq, does the cancel.
        Web.PostBack("__EVENTTARGET", "btncancelreq")
    End Sub

    ''' <summary>Saves a request, cancels it, and clicks its stop icon, the only way the page offers a stop.</summary>
    Private Sub OpenStopBox()
        SignIn()
        Save("to stop")
        ' After the cancel, row 0 has status Y, the only status whose row shows a stop icon.
        Cancel(Rows()(0))
        ClickIcon(Rows()(0).StopIcon)
    End Sub

    Private Function Stored(ByVal Slno As String) As Dictionary(Of String, Object)
        Using Con As New NpgsqlConnection("Host=localhost;Database=emr;Username=emr;Password=emr"),
              Cmd As New NpgsqlCommand("SELECT * FROM diet_request WHERE drc_slno = @slno", Con)
            ' The list holds the serial as text, but the column is compared here as an integer.
            Cmd.Parameters.AddWithValue("slno", Integer.Parse(Slno))
            Con.Open()
            Using Reader = Cmd.ExecuteReader()
                Reader.Read()
                ' Maps each column name to its value, so a NULL column reads as DBNull.Value.
                Return Enumerable.Range(0, Reader.FieldCount).ToDictionary(Function(i) Reader.GetName(i), Function(i) Reader.GetValue(i))
            End Using
        End Using
    End Function

    <Fact>
    Sub OpenPage_WithoutSession_SignsInAndReturnsToPage()
        Web.Open(PagePath)
        Assert.Equal("/Login.aspx", Web.Url.AbsolutePath)
        Web.PostBack("txtUserCode", "U01", "txtHoCode", "H01", "btnSignIn", "Sign in")
        ' The ReturnUrl from the redirect brings the browser back to the same path and query.
        Assert.Equal(PagePath, Web.Url.PathAndQuery)
        Assert.Contains("name=""btSave""", Web.Html)
    End Sub

    <Fact>
    Sub Save_StoresRequestWithStatusN_AndListsIt()
        SignIn()
        Assert.Contains("ShowSuccess();cleardata();", Save("soft diet"))
        Dim Row = Assert.Single(Rows())
        Assert.Equal("soft diet", Row.Remark)
        Dim Db = Stored(Row.Slno)
        ' The 14/12 and 15/12 dates come from the Save helper's defaults, which confirms day-first
        ' parsing.
        Assert.Equal({CObj("N"), New DateOnly(2026, 12, 14), New DateOnly(2026, 12, 15), "soft diet", "PT01", IpNo, "DR01", "U01", "H01"},
                     {Db("drc_reqstatus"), Db("drd_reqdate"), Db("drd_startdate"), Db("drc_reqremark"), Db("pt_no"), Db("ip_no"), Db("do_code"), Db("req_uscode"), Db("mhcode")})
    End Sub

    <Fact>
    Sub List_IsNewestFirst_WithIconsByStatus()
        SignIn()
        Save("first", "10/12/2026")
        Save("second", "12/12/2026")
        Save("third", "11/12/2026")
        ' The saves went 10, 12, 11, so serial order would give 11, 12, 10; the expected 12, 11,
        ' 10 means newest requested date first.
        Assert.Equal({"12/12/2026", "11/12/2026", "10/12/2026"}, Rows().Select(Function(r) r.ReqDate.Substring(0, 10)).ToArray())
        ' Row 1 is "third" (11/12), which gets cancelled and then stopped; "first" is cancelled
        ' afterwards, giving N, S and Y.
        Cancel(Rows()(1))
        Dim Cancelled = Rows()(1)
        ClickIcon(Cancelled.StopIcon)
        Web.PostBack("__EVENTTARGET", "btnstop", "txtstopDate", "15/12/2026", "txtstopremark", "discharged")
        Cancel(Rows()(2))
        Dim Shown = Rows()
        Assert.Equal({"N", "S", "Y"}, Shown.Select(Function(r) r.Status).ToArray())
        ' Only N rows show delete and only Y rows show stop, so a stopped row shows neither icon.
        Assert.Equal({True, False, False}, Shown.Select(Function(r) r.Del IsNot Nothing).ToArray())
        Assert.Equal({False, False, True}, Shown.Select(Function(r) r.StopIcon IsNot Nothing).ToArray())
    End Sub

    <Fact>
    Sub Cancel_MarksRequestCancelledByDoctor()
        SignIn()
        Save("to cancel")
        ClickIcon(Rows()(0).Del)
        Assert.Contains("CancelRequest();", Web.Html)
        Web.PostBack("__EVENTTARGET", "btncancelreq")
        Assert.Contains("ShowSuccess();cleardata();", Web.Html)
        Assert.Equal("Y", Rows()(0).Status)
        Assert.Contains("Cancelled", Web.Html)
    End Sub

    <Fact>
    Sub Stop_StoresStopDateRemarkAndDoctor()
        OpenStopBox()
        Assert.Contains("$('#divstoprequest').show();", Web.Html)
        Web.PostBack("__EVENTTARGET", "btnstop", "txtstopDate", "13/12/2026", "txtstopremark", "discharged")
        Assert.Contains("ShowSuccess();cleardata();", Web.Html)
        Dim Row = Rows()(0)
        Assert.Equal("S", Row.Status)
        Assert.Contains("Stopped", Web.Html)
        Dim Db = Stored(Row.Slno)
        Assert.Equal({CObj(New DateOnly(2026, 12, 13)), "discharged", "DR01"}, {Db("stop_date"), Db("stop_remark"), Db("stop_docode")})
    End Sub

    <Fact>
    Sub Stop_WithoutDateOrRemark_ShowsItsMessage_AndStoresNothing()
        OpenStopBox()
        ' Each invalid post must keep the stop box open so the doctor can correct it.
        Web.PostBack("__EVENTTARGET", "btnstop", "txtstopDate", "", "txtstopremark", "discharged")
        Assert.Contains("ShowError('Error','Enter Stop Diet Date');", Web.Html)
        Assert.Contains("$('#divstoprequest').show();", Web.Html)
        Web.PostBack("__EVENTTARGET", "btnstop", "txtstopDate", "13/12/2026", "txtstopremark", "")
        Assert.Contains("ShowError('Error','Stop Diet Remark Missing');", Web.Html)
        Assert.Contains("$('#divstoprequest').show();$('#txtstopremark').focus();", Web.Html)
        Dim Db = Stored(Rows()(0).Slno)
        ' After both rejected posts the request is still cancelled and has no stop remark.
        Assert.Equal({"Y", CObj(DBNull.Value)}, {Db("drc_reqstatus"), Db("stop_remark")})
    End Sub

    <Fact>
    Sub Save_ThatThrows_ShowsFailure_AndIsWrittenToLogFile()
        SignIn()
        ' A 1001-character remark is expected to make Save throw.
        Save(New String("x"c, 1001))
        Assert.DoesNotContain("ShowSuccess", Web.Html)
        Assert.Contains("ShowError('Error','Failed to Save Diet Request');", Web.Html)
        Assert.Empty(Rows())
        Dim Src = AppContext.BaseDirectory
        ' Walks up from the test binaries to the folder holding src/App_Data, where the running
        ' site writes its log.
        Do Until Directory.Exists(Path.Combine(Src, "src", "App_Data"))
            Src = Path.GetDirectoryName(Src.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' Takes the log text on the same line just before this test's first IpNo, where the
        ' message for this save is expected.
        Assert.Contains("Method : Save , Exception: " , File.ReadAllText(Path.Combine(Src, "src", "App_Data", "ErrorLog.txt")).Split(IpNo)(0).Split(vbLf).Last())
    End Sub
End Class
