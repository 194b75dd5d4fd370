''' <summary>
''' Checks the running site's HTML with plain text and regex matches. xUnit's class fixture starts
''' one site for the whole class. Each test fetches a page, may post it back through the fixture,
''' and asserts which links, colorbox scripts and messages appear. The popup script and the textbox
''' message show which server-side branch produced the response.
''' </summary>
Public Class SiteTests
    Implements IClassFixture(Of SiteFixture)

    ''' <summary>
    ''' Searched through Regex.Escape because it holds regex metacharacters such as $, ( and {.
    ''' </summary>
    Private Const PopupScript As String = "$.colorbox({href:'http://www.popup-demo.example',open:true"
    Private Const TextboxText As String = "Because &#39;AutoPostback&#39; is set to true on this textbox"
    Private ReadOnly oSite As SiteFixture

    Public Sub New(ByVal oFixture As SiteFixture)
        oSite = oFixture
    End Sub

    <Fact>
    Public Sub FirstVisitShowsTheLinksTheirScriptsAndOpensThePopup()
        Dim sPage As String = oSite.GetPage("Default.aspx")

        Assert.Contains("<a id='id1' class='SomethingUnique' style='font-family:Arial;font-size:9pt' href='http://www.popup-demo.example'>wow!</a>", sPage)
        Assert.Contains("<a id='id2' class='SomethingElseUnique' style='font-family:Arial;font-size:9pt' href='http://www.test-pages.example'>Another link with a onClosed function</a>", sPage)
        Assert.Contains("<a id='id3' class='SomethingElseUniquePC' style='font-family:Arial;font-size:9pt' href='AutoClose.aspx'>Programmatically Close</a>", sPage)

        Dim oScripts As New Dictionary(Of String, String)
        ' Collects each colorbox initializer's option text keyed by its class selector, so a
        ' missing class fails at the dictionary lookup below.
        For Each oMatch As Match In Regex.Matches(sPage, "\$\('\.(\w+)'\)\.colorbox\((.*)\);")
            oScripts(oMatch.Groups(1).Value) = oMatch.Groups(2).Value
        Next
        For Each sClass As String In {"SomethingUnique", "SomethingElseUnique", "SomethingElseUniquePC"}
            Assert.Contains("escKey:true", oScripts(sClass))
            Assert.Contains("iframe:true", oScripts(sClass))
            ' The trailing comma pins the decimal point, which the fixture's German locale would
            ' turn into 0,4.
            Assert.Contains("opacity:0.4,", oScripts(sClass))
            Assert.Contains(If(sClass = "SomethingUnique", "onClosed:function(){ MyPlaceHolderFunction(); }", "onClosed:function(){ DoIt(); }"), oScripts(sClass))
            ' Only the programmatically closed link may remove the close button; the other two
            ' must lack that handler.
            Assert.Equal(sClass = "SomethingElseUniquePC", oScripts(sClass).Contains("onLoad:function(){ $('#cboxClose').remove();}"))
        Next
        Assert.Single(Regex.Matches(sPage, "function MyPlaceHolderFunction\(\)\{\}"))
        Assert.Single(Regex.Matches(sPage, Regex.Escape(PopupScript)))
        Assert.Contains("__doPostBack(\&#39;txtNeededForDoPostBack\&#39;", sPage)
        Assert.Matches("function DoIt\(\) \{ __doPostBack\('cmdMyButton', ''\); \}", sPage)

        ' Expects exactly three script or stylesheet references under node_modules, each requested
        ' relative to the site and answering 200.
        Dim oReferences As MatchCollection = Regex.Matches(sPage, "(?:src|href)=""(node_modules/[^""]+)""")
        Assert.Equal(3, oReferences.Count)
        For Each oMatch As Match In oReferences
            Assert.Equal(Net.HttpStatusCode.OK, oSite.Client.GetAsync(oMatch.Groups(1).Value).Result.StatusCode)
        Next
    End Sub

    <Fact>
    Public Sub DoItPostBackFillsTheTextboxAndOpensNoPopup()
        ' Sends __EVENTTARGET=cmdMyButton, which is what DoIt's __doPostBack call submits in a
        ' browser.
        Dim sPage As String = oSite.PostBack("Default.aspx", oSite.GetPage("Default.aspx"), "__EVENTTARGET", "cmdMyButton")

        Assert.Contains(TextboxText, sPage)
        Assert.DoesNotContain(PopupScript, sPage)
    End Sub

    <Fact>
    Public Sub AutoClickOpensThePopupOnce()
        ' Posts the button's name with its caption, as a browser does when that button submits the
        ' form.
        Dim sPage As String = oSite.PostBack("Default.aspx", oSite.GetPage("Default.aspx"), "cmdAutoClick", "Auto Click")

        Assert.Single(Regex.Matches(sPage, Regex.Escape(PopupScript)))
        Assert.DoesNotContain(TextboxText, sPage)
    End Sub

    <Fact>
    Public Sub AutoCloseClosesThePopupOnlyWhenItsButtonIsClicked()
        Dim sPage As String = oSite.GetPage("AutoClose.aspx")
        ' Before cmdAutoClose is clicked the page must carry no close call.
        Assert.DoesNotContain("colorbox.close", sPage)

        sPage = oSite.PostBack("AutoClose.aspx", sPage, "cmdAutoClose", "Close")
        Assert.Contains("parent.$.fn.colorbox.close();", sPage)
    End Sub
End Class
