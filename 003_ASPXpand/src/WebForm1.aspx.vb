Imports Aspose.ASPXpand
Imports System.Drawing

''' <summary>
''' Popup child page whose buttons close the window, optionally with a message and a script run in
''' the opener.
''' </summary>
Public Class frmChild
    Inherits System.Web.UI.Page

    Protected WithEvents cmdChild3 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdChild2 As System.Web.UI.WebControls.Button
    Protected WithEvents cmdChild1 As System.Web.UI.WebControls.Button

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The blink is set up only on the first request, not on postbacks.
        If Not IsPostBack Then

            'Call this procedure within the first IF NOT ISPOSTBACK
            WebUtil.BlinkControl(cmdChild1, Color.LightYellow, 3)

        End If

    End Sub

    Private Sub cmdChild1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChild1.Click

        'Call this procedure to close a child window
        'This will also call the child window's onunload event when the window is closing
        WebUtil.ClosePage(Me)

    End Sub

    Private Sub cmdChild2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChild2.Click

        'Call this procedure to close a child window
        'This will also call the child window's onunload event when the window is closing
        'This will also display a confirm before closing
        WebUtil.ClosePage(Me, "Example: All information has been saved!")

    End Sub

    ''' <summary>
    ''' The script writes to Form1.txtVF5 in the opener, so the opening page must have a form named
    ''' Form1 containing txtVF5; renaming either one breaks this button.
    ''' </summary>
    Private Sub cmdChild3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChild3.Click

        'Call this procedure to close a child window
        'This will also call the child window's onunload event when the window is closing
        'This will also display a confirm before closing
        'This will also execute a JavaScript code on postback
        WebUtil.ClosePage(Me, "Watch the bottom Text Box!", _
         "opener.document.Form1.txtVF5.value = 'Changed from Child'; " & _
         "opener.document.Form1.txtVF5.focus(); " & _
         "opener.document.Form1.txtVF5.select()")

    End Sub

End Class
