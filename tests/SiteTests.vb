Imports Npgsql

''' <summary>
''' Runs each job through the site started by start.sh, as a browser would.
''' </summary>
Public Class SiteTests

    <Fact>
    Public Sub HomePageShowsItsTitleAndTheMenu()
        Dim browser As New Browser
        browser.Open("")
        Assert.Matches("<title>\s*Custom ViewState Examples\s*</title>", browser.Html)
        ' Each of the six example pages must appear as a relative link in the menu.
        For Each page As String In {"Default", "RegularViewstate", "SessionViewstate", "CompressedViewstate", "SqlserverViewstate", "AnthemViewstate"}
            Assert.Contains("href=""" & page & ".aspx""", browser.Html)
        Next
    End Sub

    <Fact>
    Public Sub RegularPageKeepsTheGridInTheHiddenField()
        Dim browser As Browser = RunGridJobs("RegularViewstate.aspx")
        ' The city renamed by RunGridJobs is found in a hidden field, raw or Base64 decoded,
        ' because this page keeps its grid state in the page itself.
        Assert.True(browser.StateHolds("Eastwick"))
    End Sub

    <Fact>
    Public Sub SessionPageSendsOnlyAKey()
        Dim browser As Browser = RunGridJobs("SessionViewstate.aspx")
        ' Server-side storage leaves the renamed city in no hidden field, and __VIEWSTATE is still
        ' posted but empty.
        Assert.False(browser.StateHolds("Eastwick"))
        Assert.Equal("", browser.Field("__VIEWSTATE"))
    End Sub

    <Fact>
    Public Sub CompressedPageSendsASmallerField()
        Dim regular As New Browser
        regular.Open("RegularViewstate.aspx")
        Dim compressed As New Browser
        compressed.Open("CompressedViewstate.aspx")
        ' The upper bound is the regular field's length minus one, so the compressed field must be
        ' non-empty and strictly shorter.
        Assert.InRange(compressed.Field("__COMPRESSEDVIEWSTATE").Length, 1, regular.Field("__VIEWSTATE").Length - 1)
        Dim browser As Browser = RunGridJobs("CompressedViewstate.aspx")
        Assert.Equal("", browser.Field("__VIEWSTATE"))
        Assert.NotEqual("", browser.Field("__COMPRESSEDVIEWSTATE"))
    End Sub

    <Fact>
    Public Sub SqlServerPageKeepsTheStateInTheTable()
        Dim browser As Browser = RunGridJobs("SqlserverViewstate.aspx")
        Assert.Equal("", browser.Field("__VIEWSTATE"))
        Assert.False(browser.StateHolds("Eastwick"))
        ' Reads the table directly, not through the site, using the key the page last sent in
        ' __VIEWSTATE_SQLKEY.
        Using connection As New NpgsqlConnection("Host=127.0.0.1;Database=viewstate;Username=viewstate;Password=viewstate")
            connection.Open()
            Dim command As New NpgsqlCommand("SELECT State FROM ViewState WHERE Id = @Id", connection)
            command.Parameters.AddWithValue("Id", browser.Field("__VIEWSTATE_SQLKEY"))
            ' The stored State is LosFormatter output, which is Base64 text, so decoding it
            ' exposes the renamed city.
            Assert.Contains("Eastwick", Browser.Decoded(CStr(command.ExecuteScalar())))
        End Using
    End Sub

    <Fact>
    Public Sub AnthemPageRunsOnTheDefaultProvider()
        Dim browser As Browser = RunGridJobs("AnthemViewstate.aspx")
        Assert.False(browser.StateHolds("Eastwick"))
        ' A non-empty __VIEWSTATE_SESSIONKEY shows that the state went through
        ' SessionViewStateProvider.
        Assert.NotEqual("", browser.Field("__VIEWSTATE_SESSIONKEY"))
    End Sub

    <Fact>
    Public Sub DeletingTheRowInEditLeavesEditMode()
        Dim browser As New Browser
        browser.Open("RegularViewstate.aspx")
        ' Deleting the row that is being edited must end edit mode, so no text boxes remain.
        browser.Click("Edit", "Kelby")
        browser.Click("Delete", "Kelby")
        Assert.Equal(0, browser.TextBoxCount)
        Assert.DoesNotContain("Kelby", browser.Cities())
    End Sub

    'lists, pages, sorts three times, edits, cancels and deletes, down to the last row of page 2
    Private Shared Function RunGridJobs(ByVal page As String) As Browser
        Dim browser As New Browser
        browser.Open(page)
        ' Page 1 shows ten rows and page 2 shows two, so the grid starts with twelve.
        Assert.Equal(10, browser.Cities().Length)
        Assert.Equal("Norbury", browser.Cities()(0))
        browser.Click("2")
        Assert.Equal({"Fairview", "Cresswell"}, browser.Cities())
        browser.Click("1")
        browser.Click("City")
        ' The first City click sorts ascending, the second reverses the order and the third
        ' returns to ascending.
        Assert.Equal(browser.Cities().OrderBy(Function(city) city), browser.Cities())
        Assert.Equal("Ashford", browser.Cities()(0))
        browser.Click("City")
        Assert.Equal("Wetherby", browser.Cities()(0))
        browser.Click("City")
        Assert.Equal("Ashford", browser.Cities()(0))

        'edits, pages and deletes keep to the sorted order
        browser.Click("Edit", "Easton")
        browser.Type("Easton", "Eastwick")
        browser.Type("Leads the buying team.", "Runs purchasing.")
        browser.Click("Update")
        Assert.Equal(0, browser.TextBoxCount)
        ' The edited row is expected fifth on the sorted page and carries the new notes.
        Assert.Contains("Runs purchasing.", browser.DataRows()(4))
        browser.Click("Edit", "Kelby")
        ' An edit row shows seven text boxes, and Cancel must remove all of them.
        Assert.Equal(7, browser.TextBoxCount)
        browser.Click("Cancel")
        Assert.Equal(0, browser.TextBoxCount)
        browser.Click("Delete", "Kelby")
        ' With Kelby gone, eleven rows remain and the first row of the old page 2 moves up into
        ' slot ten.
        Assert.Equal("Norbury", browser.Cities()(9))

        browser.Click("2")
        Assert.Equal({"Wetherby"}, browser.Cities())
        browser.Click("Delete", "Wetherby")
        ' Deleting the only row of page 2 leaves ten rows, and the grid falls back to page 1 from
        ' the top of the sorted list.
        Assert.Equal(10, browser.Cities().Length)
        Assert.Equal({"Ashford", "Brampton"}, browser.Cities().Take(2))
        Return browser
    End Function

End Class
