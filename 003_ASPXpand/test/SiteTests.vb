''' <summary>
''' Drives the VB site's pages over HTTP as a browser does and checks what each response holds.
''' </summary>
Public Class SiteTests
    Implements IClassFixture(Of SiteHost)

    Private ReadOnly site As SiteHost

    Public Sub New(site As SiteHost)
        Me.site = site
    End Sub

    ''' <summary>A startup script block as the library registers it.</summary>
    Private Shared Function Block(script As String) As String
        Return "<script language='javascript'  type='text/javascript'>" & script & "</script>"
    End Function

    Private Shared Function Attr(html As String, id As String, name As String) As String
        Return SiteHost.Attr(SiteHost.Tag(html, id), name)
    End Function

    <Theory>
    <InlineData("DataEntry.aspx")>
    <InlineData("WebForm1.aspx")>
    Public Sub PagesShowTheEvaluationMark(page As String)
        Assert.Matches("<span id=""MustHave777""[^>]*>ASPXpand - Evaluation Version</span>", site.Send(page).Html)
    End Sub

    <Fact>
    Public Sub DataEntrySetsUpItsScriptsWithThePageValues()
        Dim html = site.Send("DataEntry.aspx").Html
        Assert.Contains("toUpperCase()", html)

        Dim order = {"txtDE1", "txtDE2", "txtDE3", "txtDE4", "txtDE5", "txtDE6", "cmbDE1", "txtDE7", "txtDE8", "cmbDE2", "cmdDE1"}
        For i = 0 To order.Length - 1
            Assert.Contains("getElementById('" & order((i + 1) Mod order.Length) & "')", Attr(html, order(i), "onkeydown"))
            Assert.Contains("HighLightControl(this,true,'#FFFFE0')", Attr(html, order(i), "onfocus"))
        Next

        Assert.Contains("CheckRequiredField(this,0,'Do not forget to enter a LAST NAME!')", Attr(html, "txtDE2", "onblur"))
        Assert.Contains("CheckRequiredField(this,1,'Do not forget to enter a Zip Code!')", Attr(html, "txtDE7", "onblur"))
        Assert.Contains("'(###) ###-#### X###'", Attr(html, "txtDE3", "onkeypress"))
        Assert.Contains("'##/##/####'", Attr(html, "txtDE4", "onkeypress"))
        Assert.Contains("NumberOnly(event,false,true)", Attr(html, "txtDE7", "onkeypress"))
        Assert.Contains("AutoCompleteKeyUp(this,'cmbDE2',false,true,event)", Attr(html, "txtDE8", "onkeyup"))
        Assert.Contains("AutoCompleteChange(this,'txtDE8')", Attr(html, "cmbDE2", "onchange"))
        Assert.Contains("AutoDropCombo(this,true)", Attr(html, "cmbDE1", "onfocus"))
        Assert.Contains("AutoDropCombo(this,true)", Attr(html, "cmbDE2", "onfocus"))
        Assert.Matches("getElementById\('txtDE5'\).*rgb\('#FF0000'\),b=rgb\('#FFFFFF'\);t.value='This is a test of a fade message...'.*3\*1000", html)
        Assert.Contains("getElementById('txtDE5'),d='Default Message: Here you will see a fade message!'", html)
        Assert.Contains(Block("BlinkControl('lblMsg','#E0FFFF',3);"), html)
    End Sub

    <Fact>
    Public Sub DataEntrySortsTheStatesByText()
        Dim html = site.Send("DataEntry.aspx").Html
        Dim states = Regex.Match(html, "<select name=""cmbDE1""[\s\S]*?</select>").Value
        Assert.Equal({"AR", "CA", "GA", "KY", "LA", "MS", "NY", "OK", "TX"},
            Regex.Matches(states, "<option value=""(\w+)"">").Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
    End Sub

    <Theory>
    <InlineData("", "", "", "\nMissing Last Name\nInvalid Date of Birth\nMissing Zip Code", "txtDE2")>
    <InlineData("SMITH", "99/99/2001", "00000", "\nInvalid Date of Birth\nMissing Zip Code", "txtDE4")>
    <InlineData("SMITH", "01/01/2001", "ABC", "\nMissing Zip Code", "txtDE7")>
    Public Sub DataEntrySaveReportsEachFailedCheckAndFocusesTheFirst(last As String, born As String, zip As String, errors As String, first As String)
        Dim html = site.PostBack("DataEntry.aspx", site.Send("DataEntry.aspx").Html, "cmdDE1",
            "txtDE2", last, "txtDE4", born, "txtDE7", zip).Html
        Assert.Contains(Block("alert('The following errors are on the form:\n" & errors & "');document.getElementById('" & first & "').focus();"), html)
        Assert.DoesNotContain("window.close()", html)
    End Sub

    <Fact>
    Public Sub DataEntrySaveWithGoodValuesCloses()
        Dim html = site.PostBack("DataEntry.aspx", site.Send("DataEntry.aspx").Html, "cmdDE1",
            "txtDE2", "SMITH", "txtDE4", "01/01/2001", "txtDE7", "12345").Html
        Assert.Contains(Block("alert('All data has been saved! (Not Really)');window.close();"), html)
        Assert.DoesNotContain("The following errors", html)
    End Sub

    <Fact>
    Public Sub DataEntryCancelConfirmsThenCloses()
        Dim html = site.Send("DataEntry.aspx").Html
        Assert.Equal("if(!confirm('Are you sure you wish to cancel?'))return false;", Attr(html, "cmdDE2", "onclick"))
        Assert.Contains(Block("alert('No data has been saved!');window.close();"), site.PostBack("DataEntry.aspx", html, "cmdDE2").Html)
    End Sub

    <Theory>
    <InlineData("WebForm1.aspx", "cmdChild1", "window.close();")>
    <InlineData("WebForm1.aspx", "cmdChild2", "alert('Example: All information has been saved!');window.close();")>
    <InlineData("WebForm1.aspx", "cmdChild3", "alert('Watch the bottom Text Box!');opener.document.Form1.txtVF5.value = 'Changed from Child'; opener.document.Form1.txtVF5.focus(); opener.document.Form1.txtVF5.select();window.close();")>
    <InlineData("frmNonVisFunc.aspx", "cmdNVF2", "window.close();")>
    Public Sub CloseButtonsCloseTheWindow(page As String, button As String, script As String)
        Assert.Contains(Block(script), site.PostBack(page, site.Send(page).Html, button).Html)
    End Sub

    <Theory>
    <InlineData("DataEntry.aspx", "DataEntryCode.html", "wDataEntryCode")>
    <InlineData("frmNonVisFunc.aspx", "NonVisFuncCode.html", "wNonVisFuncCode")>
    Public Sub CodeButtonsOpenTheCodePage(page As String, code As String, window As String)
        Assert.Contains("OpenWindowWithFocusFunction('" & code & "','" & window & "',(true?",
            site.PostBack(page, site.Send(page).Html, "cmdDemo").Html)
        Assert.Contains("OpenNewWindow(Me, """ & code & """", site.Send(code).Html)
    End Sub

    <Fact>
    Public Sub TimerCountsUntilStopped()
        Const page = "frmNonVisFunc.aspx"
        Dim html = site.PostBack(page, site.Send(page).Html, "cmdNVF1").Html
        Assert.Equal("Stop Timer", Attr(html, "cmdNVF1", "value"))
        Assert.Contains(Block("setTimeout(function(){document.forms[0].submit();},500);"), html)
        Assert.DoesNotContain("id=""cmdDemo""", html)
        Assert.DoesNotContain("id=""cmdNVF2""", html)
        For count = 1 To 2
            html = site.PostBack(page, html, Nothing).Html
            Assert.Equal(count.ToString(), Attr(html, "txtNVF1", "value"))
            Assert.Contains(Block("setTimeout(function(){document.forms[0].submit();},3000);"), html)
        Next

        html = site.PostBack(page, html, "cmdNVF1").Html
        Assert.Equal("Start Timer", Attr(html, "cmdNVF1", "value"))
        Assert.Contains("id=""cmdDemo""", html)
        Assert.Contains("id=""cmdNVF2""", html)
        Dim stopped = Attr(html, "txtNVF1", "value")
        html = site.PostBack(page, html, Nothing).Html
        Assert.Equal(stopped, Attr(html, "txtNVF1", "value"))
        Assert.DoesNotContain("setTimeout", html)
    End Sub

    <Fact>
    Public Sub ForceDownloadSendsTheZip()
        Dim reply = site.Send("ForceDownload.aspx")
        Assert.Equal(File.ReadAllBytes(Path.Combine(site.SiteDir, "TopSecret.zip")), reply.Bytes)
        Assert.Equal("Zip / WinZip", reply.Headers("Content-Type"))
        Assert.Equal("inline;filename = TopSecret.zip", reply.Headers("Content-Disposition"))
    End Sub
End Class
