Imports Aspose.ASPXpand.WebUtil
Imports System.Diagnostics

Public Class frmNonVisFunc
    Inherits System.Web.UI.Page


#Region " Page Methods "

    'This call is required by the Web Form Designer.
    <DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        '
        InitializeComponent()
    End Sub

#End Region

#Region " Page Load "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The button caption doubles as the timer state; any caption starting with "Stop" counts
        ' as running, so renaming it breaks both handlers. Only the timer's own postback counts:
        ' the click that stops the timer posts the button and neither counts nor re-arms it.
        If Left$(cmdNVF1.Text, 4) = "Stop" AndAlso Request.Form(cmdNVF1.UniqueID) Is Nothing Then
            ' Val reads an empty or non-numeric box as 0, so counting then starts at 1.
            txtNVF1.Text = CStr(Val(txtNVF1.Text) + 1)
            ' Re-armed on every load while running; only the first interval is 500 ms.
            SetTimer(Me, 3000)
        End If

    End Sub

#End Region

#Region " Event Handlers "

    Private Sub cmdNVF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNVF1.Click
        If Left$(cmdNVF1.Text, 4) = "Stop" Then
            cmdNVF1.Text = "Start Timer"
            cmdDemo.Visible = True
            cmdNVF2.Visible = True
        Else
            cmdNVF1.Text = "Stop Timer"
            cmdDemo.Visible = False
            cmdNVF2.Visible = False
            SetTimer(Me, 500)
        End If
    End Sub

    Private Sub cmdNVF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNVF2.Click
        ClosePage(Me)
    End Sub

    Private Sub cmdDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDemo.Click
        OpenNewWindow(Me, "NonVisFuncCode.html", 0, 0, True, "wNonVisFuncCode", False)
    End Sub

#End Region

End Class
