''' <summary>
''' Goes through the page that run.sh serves, its CDBUtil and the database, with rows of its own.
''' </summary>
Public Class MediaSetupTests

    Const Url As String = "http://127.0.0.1:8080/media_setup.aspx"
    Shared ReadOnly Client As New HttpClient()

    ''' <summary>
    ''' Pipes the statements to the mysql client on the mediasetup database. -N drops column
    ''' headers, so after Trim a one-value SELECT returns just that value, such as "1".
    ''' </summary>
    Private Shared Function Sql(ByVal statements As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("mysql", "-N mediasetup") With {.RedirectStandardInput = True, .RedirectStandardOutput = True})
        p.StandardInput.Write(statements)
        ' Closing stdin ends mysql's input so it runs the statements and exits. Without this,
        ' ReadToEnd would keep waiting.
        p.StandardInput.Close()
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Trim()
    End Function

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from these rows. Media 1 and
    ''' 3 are not deleted, media 2 is deleted, and media 3 has a staff id with no staff row and no
    ''' updater.
    ''' </summary>
    Public Sub New()
        Sql("DELETE FROM mediaplayer; DELETE FROM staffs; INSERT INTO staffs VALUES (1,'Somchai','Jaidee'),(2,'Anna','Smith');" &
            "INSERT INTO mediaplayer (mediaid,MediaFileName,FileName,inputby,updateby,Deleted) VALUES (1,'Promo','promo.mp4',1,2,0),(2,'Old','old.mp4',1,1,1),(3,'Menu','menu.mp4',99,NULL,0)")
    End Sub

    ' Posts the page back as a click on the delete link in the row of that media.
    Private Shared Function PostDelete(ByVal html As String, ByVal mediaID As Integer) As String
        ' Carries every hidden field forward with its decoded value, so the postback matches the
        ' page that was rendered.
        Dim form As Dictionary(Of String, String) = Regex.Matches(html, "<input type=""hidden"" name=""([^""]*)"" id=""[^""]*"" value=""([^""]*)""").ToDictionary(Function(m) m.Groups(1).Value, Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
        ' The target is the lnkDelete postback that follows that row's MediaID link and whose
        ' confirm prompt names a .mp4 file.
        form("__EVENTTARGET") = Regex.Match(html, "MediaID=" & mediaID & "'.*?return confirm\(&#39;[^&]*\.mp4 .*?__doPostBack\(&#39;([^&]*lnkDelete)&#39;", RegexOptions.Singleline).Groups(1).Value
        Return Client.PostAsync(Url, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub ListsUndeletedMediaWithStaffNamesAndLinks()
        Dim html As String = Client.GetStringAsync(Url).Result
        Assert.Contains("Media_View.aspx?MediaID=1'", html)
        Assert.Contains("Media_Shoplink.aspx?MediaID=1'", html)
        ' The rendered name has two spaces between first and last name.
        Assert.Contains("Somchai  Jaidee", html)
        Assert.Contains("Anna  Smith", html)
        ' Media 3 is still listed even though its staff id matches no staff row.
        Assert.Contains("Media_Shoplink.aspx?MediaID=3'", html)
        Assert.DoesNotContain("MediaID=2'", html)
        Assert.Contains("href=""Media_Add.aspx""", html)
    End Sub

    <Fact>
    Public Sub ShowsNoResultFoundWhenNothingIsLeft()
        Sql("UPDATE mediaplayer SET Deleted=1")
        Assert.Contains("NO RESULT FOUND!", Client.GetStringAsync(Url).Result)
    End Sub

    <Fact>
    Public Sub DeleteMarksTheRowDeletedAndListsTheRest()
        Dim html As String = PostDelete(Client.GetStringAsync(Url).Result, 1)
        Assert.Equal("1", Sql("SELECT Deleted FROM mediaplayer WHERE mediaid=1"))
        Assert.DoesNotContain("MediaID=1'", html)
        Assert.Contains("Media_View.aspx?MediaID=3'", html)
        Assert.Contains("alert('ลบข้อมูลเรียบร้อยแล้ว')", html)
    End Sub

    <Fact>
    Public Sub DeleteThatFailsChangesNothingAndSaysSo()
        Dim html As String = Client.GetStringAsync(Url).Result
        ' Renaming the table makes the page's delete fail while the already-rendered form stays
        ' valid.
        Sql("RENAME TABLE mediaplayer TO mediaplayer_away")
        Try
            Assert.Contains("alert('เกิดข้อผิดพลาดในการลบข้อมูล')", PostDelete(html, 1))
        Finally
            ' Restores the table even when the assertion fails, so the check below and later tests
            ' can use it.
            Sql("RENAME TABLE mediaplayer_away TO mediaplayer")
        End Try
        Assert.Equal("0", Sql("SELECT Deleted FROM mediaplayer WHERE mediaid=1"))
    End Sub

End Class
