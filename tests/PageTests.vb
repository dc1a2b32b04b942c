Imports Xunit

Public Class PageTests
    ''' <summary>
    ''' Folder of the site under test. Sql reads and writes its voting.mdb, which the sqlite3 tool
    ''' opens as an SQLite database, and the last test reads its voting.sql schema.
    ''' </summary>
    Shared ReadOnly Site As String = Environment.GetEnvironmentVariable("SITE")
    ''' <summary>
    ''' Every page request goes to a site already served on local port 8080, and relative paths such
    ''' as manage_voters.aspx resolve against this base.
    ''' </summary>
    Shared ReadOnly Web As New Net.Http.HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    Shared Function Sql(ByVal query As String, Optional ByVal file As String = Nothing) As String
        ' The database path and the query reach the sqlite3 command-line tool as two separate
        ' arguments, so the query is not run through a shell.
        Dim p = Process.Start(New ProcessStartInfo("sqlite3", {If(file, Site & "/voting.mdb"), query}) With {.RedirectStandardOutput = True})
        ' Output is read to the end before WaitForExit, so a full pipe cannot stall the child
        ' while the test waits for it to exit.
        Dim out = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return out.Trim()
    End Function

    Shared Function Page(ByVal query As String) As String
        ' The query string is appended as given, so callers include the leading question mark, and
        ' .Result blocks until the whole body arrives.
        Return Web.GetStringAsync("manage_voters.aspx" & query).Result
    End Function

    <Fact>
    Sub Lists_voters_newest_first_under_header_and_menu()
        ' Ids are inserted out of order (11, 13, 12), so the listing must follow voter_id
        ' descending, Cy then Bob then Ann, rather than insertion order.
        Sql("INSERT INTO voter_master (voter_id, voter_name) VALUES (11, 'Ann'), (13, 'Cy'), (12, 'Bob')")
        Dim html = Page("")
        Assert.Contains("<h1>Voting</h1>", html)
        Assert.Contains("<a href=""manage_voters.aspx"">Voters</a>", html)
        Dim ann = html.IndexOf(">Ann<"), bob = html.IndexOf(">Bob<"), cy = html.IndexOf(">Cy<")
        ' IndexOf gives -1 for a missing name, so 0 < cy also checks that Cy appears at all.
        Assert.True(0 < cy AndAlso cy < bob AndAlso bob < ann)
    End Sub

    <Fact>
    Sub Deactivates_then_activates_a_voter()
        Sql("INSERT INTO voter_master (voter_id, voter_name) VALUES (21, 'Dee')")
        Dim html = Page("?action=deactivate&voter_id=21")
        Assert.Contains("Record deactivated successfully.", html)
        Assert.Contains("inactive</td><td><a href=""manage_voters.aspx?action=activate&amp;voter_id=21""", html)
        html = Page("?action=activate&voter_id=21")
        Assert.Contains("Record activated successfully.", html)
        ' The leading > keeps this from matching inside the word inactive.
        Assert.Contains(">active</td><td><a href=""manage_voters.aspx?action=deactivate&amp;voter_id=21""", html)
    End Sub

    <Fact>
    Sub Deletes_one_voter_only()
        Sql("INSERT INTO voter_master (voter_id, voter_name) VALUES (31, 'Eve'), (32, 'Fay')")
        Dim html = Page("?action=delete&voter_id=31")
        Assert.Contains("Record deleted successfully.", html)
        Assert.DoesNotContain(">Eve<", html)
        Assert.Contains(">Fay<", html)
        Sql("ALTER TABLE voter_master RENAME TO v")
        ' With the table renamed, both a delete and a plain listing must show the database error
        ' text in the page.
        Dim failed = {Page("?action=delete&voter_id=32"), Page("")}
        ' The table is renamed back before asserting, so a failed check does not leave later tests
        ' without it.
        Sql("ALTER TABLE v RENAME TO voter_master")
        Assert.All(failed, Sub(text) Assert.Contains("no such table", text))
    End Sub

    <Theory>
    <InlineData("radd", "Record added successfully.")>
    <InlineData("redit", "Record modified successfully.")>
    Sub Says_what_the_edit_page_did(ByVal msg As String, ByVal text As String)
        Assert.Contains(text, Page("?msg=" & msg))
    End Sub

    <Fact>
    Sub A_voter_id_that_is_not_a_number_touches_no_row()
        Sql("INSERT INTO voter_master (voter_id, voter_name) VALUES (41, 'Gus')")
        ' %20 decodes to spaces, giving voter_id "41 OR 1=1". Gus must still be listed, which
        ' proves this id deleted nothing.
        Assert.Contains(">Gus<", Page("?action=delete&voter_id=41%20OR%201=1"))
    End Sub

    <Fact>
    Sub A_caller_counts_the_voters_of_the_database_it_names()
        Dim file = IO.Path.GetTempFileName()
        ' A fresh database in a temp file gets the site's schema and two voters, so caller.aspx
        ' must count the rows in the file named by db, not in the site's own database.
        Sql(IO.File.ReadAllText(Site & "/voting.sql") & "INSERT INTO voter_master (voter_name) VALUES ('H'), ('I');", file)
        Assert.Equal("2", Web.GetStringAsync("caller.aspx?db=" & file).Result.Trim())
        ' closeconn let go of the file
        Sql("DELETE FROM voter_master", file)
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM voter_master", file))
    End Sub
End Class
