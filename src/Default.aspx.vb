Imports System
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Partial Class _Default
    Inherits System.Web.UI.Page

    'ultra generating functions like it's perl or the 90's or whatever
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'id(s) need to be unique, but CLASSES are not, and since JQuery selects classes in colorbox & friends examples, make a generator that uses classes instead of ids...so that the ids dont have to be unique, just the class name 
        ltlEdit.Text = GenerateColorBoxLink("id1", "http://www.popup-demo.example", "wow!", "SomethingUnique", False, 80, 80, 0.4, "elastic", 500, True, True)
        ' Links are rebuilt on every request, postbacks included, because startup scripts must be
        ' registered again each time.
        ltlNumber2.Text = GenerateColorBoxLink("id2", "http://www.test-pages.example", "Another link with a onClosed function", "SomethingElseUnique", False, 80, 80, 0.4, "elastic", 500, True, True, "DoIt()")
        ' The close X is hidden and Esc stays on, so this popup closes by Esc or by the AutoClose
        ' page's button.
        ltlAutoClose.Text = GenerateColorBoxLink("id3", "AutoClose.aspx", "Programmatically Close", "SomethingElseUniquePC", False, 80, 80, 0.4, "elastic", 500, True, True, "DoIt()", True)
        'if we wanted to autoopen on load however..

        Dim sScriptBlock As String = "" 'itty bitty empty placeholder, but dont put nothing in onstartup script

        ' Runs only on the first GET; without this check every postback, such as a button click,
        ' would reopen the popup.
        If Not Page.IsPostBack Then
            sScriptBlock += " <script type='text/javascript'>"
            sScriptBlock += "         $(document).ready(function() {"
            sScriptBlock += "         $.colorbox({href:'http://www.popup-demo.example',open:true,iframe:true,width:800,height:800,overlayClose:false,opacity:.4,speed:500});"
            sScriptBlock += "         });"
            sScriptBlock += " </script>"

            Me.RegisterStartupScript("WowOnStartup", sScriptBlock)
        End If

    End Sub

    Function GenerateColorBoxLink(ByVal sId As String, ByVal sLinkToPageToShowInBox As String, ByVal sTextOfLinkToDisplay As String, ByVal sUniqueClassName As String, Optional ByVal bOverlayClose As Boolean = False, Optional ByVal iWidth As Integer = 80, Optional ByVal iHeight As Integer = 80, Optional ByVal dOpacity As Double = 0.4, Optional ByVal sTransition As String = "elastic", Optional ByVal iSpeed As Integer = 500, Optional ByVal biFrame As Boolean = True, Optional ByVal bEscKey As Boolean = False, Optional ByVal sOnClosedFunction As String = "", Optional ByVal bHideCloseX As Boolean = False) As String
        'function optimizedly generates scripts and links...for an unlimited amount of links...
        Dim sScriptBlock As String
        Dim sLinkBlock As String
        Dim sIFrameAsString As String

        ' Boolean.ToString gives True or False, but JavaScript needs the lowercase literals.
        sIFrameAsString = biFrame.ToString.ToLower
        Dim sEscKeyAsString As String
        sEscKeyAsString = bEscKey.ToString.ToLower

        Dim sOnClosedFunctionAppend As String
        Dim sHTMLBrowserFunction As String
        sOnClosedFunctionAppend = ""
        Dim bWeNeedAHackForAPlaceholderFunctionName As Boolean
        bWeNeedAHackForAPlaceholderFunctionName = False
        ' Whitespace-only input counts as no callback.
        If sOnClosedFunction.Trim <> "" Then
            ' The text is pasted in verbatim, so it must be a JavaScript statement the page can
            ' run.
            sOnClosedFunctionAppend = ",onClosed:function(){ " & sOnClosedFunction & "; }"
            bWeNeedAHackForAPlaceholderFunctionName = False
        Else
            'add a blank onclosed function that does nothing callback because some older browsers
            'i cant figure out how not to have an onclosed function cause a script error (though it happens on a real) 
            'so adding a blank placeholder function...and overriding it with what you want to happen
            sOnClosedFunction = "MyPlaceHolderFunction()"
            sOnClosedFunctionAppend = ",onClosed:function(){ " & sOnClosedFunction & "; }"
            bWeNeedAHackForAPlaceholderFunctionName = True
        End If

        If bWeNeedAHackForAPlaceholderFunctionName = True Then
            'generate the placeholder function
            sHTMLBrowserFunction = "<script type='text/javascript'>function MyPlaceHolderFunction(){}</script>"
            ' A fixed key means the placeholder is emitted once per page, however many links fall
            ' back to it.
            Me.RegisterStartupScript("MyPlaceHolderFunctionKey", sHTMLBrowserFunction)
        End If

        'default behavior of the landing popup is for the x to show; just add the call to remove it

        Dim sHideCloseXFunctionAppend As String
        sHideCloseXFunctionAppend = ""
        If bHideCloseX = True Then
            ' Colorbox calls this as the popup opens, and it removes the close button element from
            ' the page.
            sHideCloseXFunctionAppend = ",onLoad:function(){ $('#cboxClose').remove();}"
        End If

        sScriptBlock = ""
        sScriptBlock += "<script type='text/javascript'>"
        sScriptBlock += "$(document).ready(function(){"
        ' Only width, height and transition are quoted, so an iWidth of 80 gives width:'80%'.
        ' dOpacity is written culture-invariantly, so the script stays valid JavaScript where the
        ' decimal separator is a comma.
        sScriptBlock += "  $('." & sUniqueClassName & "').colorbox({escKey:" & sEscKeyAsString & ",overlayClose:" & bOverlayClose.ToString.ToLower & ", width:'" & iWidth & "%', height:'" & iHeight & "%',opacity:" & dOpacity.ToString(Globalization.CultureInfo.InvariantCulture) & ",transition:'" & sTransition & "',speed:" & iSpeed & ", iframe:" & sIFrameAsString & sOnClosedFunctionAppend & sHideCloseXFunctionAppend & "});"
        sScriptBlock += "         });"
        sScriptBlock += "</script>"
        ' The class name doubles as the script key, and a repeated key is ignored, so two links
        ' sharing a class name get only the first link's options.
        Me.RegisterStartupScript(sUniqueClassName, sScriptBlock)

        'fixed so we can higher up the stack again, dammit, now we can return a string too!
        sLinkBlock = ""
        sLinkBlock = "<a id='" & sId & "' class='" & sUniqueClassName & "' style='font-family:Arial;font-size:9pt' href='" & sLinkToPageToShowInBox & "'>" & sTextOfLinkToDisplay & "</a>"

        Return sLinkBlock

    End Function


    Protected Sub cmdMyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMyButton.Click
        txtNeededForDoPostBack.Text = "Because 'AutoPostback' is set to true on this textbox, asp.net will generate a __dopostback function i can call!"
    End Sub

    Protected Sub cmdAutoClick_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAutoClick.Click

        Dim sScriptBlock As String = ""

        sScriptBlock += " <script type='text/javascript'>"
        sScriptBlock += "         $(document).ready(function() {"
        ' Same popup as the first-load script, which Page_Load skips on postbacks, so this is the
        ' only popup opened here.
        sScriptBlock += "         $.colorbox({href:'http://www.popup-demo.example',open:true,iframe:true,width:800,height:800,overlayClose:false,opacity:.4,speed:500});"
        sScriptBlock += "         });"
        sScriptBlock += " </script>"

        Me.RegisterStartupScript("yodude!", sScriptBlock)
    End Sub

End Class
