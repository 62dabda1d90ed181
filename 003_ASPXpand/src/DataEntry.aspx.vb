Imports Aspose.ASPXpand
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Data entry demo page; the Save button closes it only when all three server-side checks pass.
''' </summary>
Public Class frmDataEntry
    Inherits System.Web.UI.Page

    Protected WithEvents txtDE1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDE2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDE5 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDE6 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDE7 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDE8 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDE3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDE4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmbDE1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cmbDE2 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblDE1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE3 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE4 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE5 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE6 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE7 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE8 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDE9 As System.Web.UI.WebControls.Label
    Protected WithEvents cmdDE1 As System.Web.UI.WebControls.Button
    Protected WithEvents lblDemo As System.Web.UI.WebControls.Label
    Protected WithEvents lstDemo As System.Web.UI.WebControls.ListBox
    Protected WithEvents cmdDemo As System.Web.UI.WebControls.Button
    Protected WithEvents lblMsg As System.Web.UI.WebControls.Label
    Protected WithEvents cmdDE2 As System.Web.UI.WebControls.Button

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

    ''' <summary>
    ''' These setup calls run on every request, postbacks included; only the blink and the combo
    ''' loading are limited to the first request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Force to enter data is UPPER CASE
        WebUtil.ForceUpperCase(Me)

        'Setup the TAB ORDER among fields. 
        WebUtil.SetupTabOrder(Me, New String() {"txtDE1", "txtDE2", "txtDE3", "txtDE4", _
            "txtDE5", "txtDE6", "cmbDE1", "txtDE7", "txtDE8", "cmbDE2", "cmdDE1"}, Color.LightYellow, False)

        'Set this field as a required field (Last Name)
        WebUtil.SetRequiredField(Me, txtDE2, RequiredType.rtStandard, "Do not forget to enter a LAST NAME!", False)

        'Set this field as a required field (Zip Code)
        WebUtil.SetRequiredField(Me, txtDE7, RequiredType.rtZipCode, "Do not forget to enter a Zip Code!", False)

        'Setup the MASK for this Text Box to hold a Phone #
        WebUtil.SetMask(Me, txtDE3, "(###) ###-#### X###")

        'Setup the MASK for this Text Box to hold a Date of Birth
        WebUtil.SetMask(Me, txtDE4, "##/##/####")

        'Force the input on this text box for Number Only
        WebUtil.SetupForNumberOnly(txtDE7, False, True)

        'Setup Auto-Complete feature for this text box
        WebUtil.SetupAutoComplete(txtDE8, cmbDE2, False, True)

        'Setup Auto Drop Combo feature for this drop down list
        WebUtil.SetupAutoDropCombo(cmbDE1)

        'Setup Auto Drop Combo feature for this drop down list
        WebUtil.SetupAutoDropCombo(cmbDE2)

        'Setup Fade Message on this text box
        WebUtil.ShowFadeMessage(txtDE5, "This is a test of a fade message...", Color.Red, Color.White, 3)

        'Display a temporary text on an empty control
        WebUtil.DisplayTempDescription(txtDE5, "Default Message: Here you will see a fade message!")

        'Confirm the button is pressed
        WebUtil.ConfirmToSubmit(cmdDE2, "Are you sure you wish to cancel?")

        ' Items.Add appends, so loading the combos again on a postback would duplicate every
        ' entry.
        If Not IsPostBack Then

            'Blink this control
            WebUtil.BlinkControl(lblMsg, Color.LightCyan, 3)

            'Load Combo Boxes
            LoadCombos()

        End If

    End Sub

    Private Sub cmdDE1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDE1.Click
        ' In VB the \n here is a backslash followed by an n, not a line break.
        Dim sMsg As String = "The following errors are on the form:\n"
        ' Holds the first failing control in check order (last name, date, zip); later failures
        ' only add text. For example, a blank last name and zip give two lines and ctl = txtDE2.
        Dim ctl As WebControls.WebControl

        If Trim(txtDE2.Text) = "" Then
            sMsg += "\nMissing Last Name"
            ctl = txtDE2
        End If

        'Check if date is valid (01/01/2001)
        Dim dtValue As Date

        ' CDate throws on any text it cannot convert, empty text included, so that counts as an
        ' invalid date.
        Try
            dtValue = CDate(txtDE4.Text)
        Catch
            sMsg += "\nInvalid Date of Birth"
            If ctl Is Nothing Then ctl = txtDE4
        End Try

        ' Val reads only leading digits, so empty, non-numeric and all-zero entries such as
        ' "00000" all count as missing.
        If Val(txtDE7.Text) = 0 Then
            sMsg += "\nMissing Zip Code"
            If ctl Is Nothing Then ctl = txtDE7
        End If

        ' The page closes only when no check failed.
        If Not ctl Is Nothing Then
            WebUtil.Validate(ctl, sMsg, False)
        Else
            'User pressed SAVE and we are doing a postback
            'This form needs to be closed
            WebUtil.ClosePage(Me, "All data has been saved! (Not Really)")
        End If

    End Sub

    Private Sub cmdDE2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDE2.Click

        'User pressed CANCEL
        'This form needs to be closed
        WebUtil.ClosePage(Me, "No data has been saved!")

    End Sub

    Private Sub cmdDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDemo.Click

        WebUtil.OpenNewWindow(Me, "DataEntryCode.html", 0, 0, True, "wDataEntryCode", False)

    End Sub

    Private Sub LoadCombos()

        'Add the items to Drop Down List One
        With cmbDE1
            .Items.Add(New ListItem("GA", "GA"))
            .Items.Add(New ListItem("AR", "AR"))
            .Items.Add(New ListItem("LA", "LA"))
            .Items.Add(New ListItem("NY", "NY"))
            .Items.Add(New ListItem("CA", "CA"))
            .Items.Add(New ListItem("KY", "KY"))
            .Items.Add(New ListItem("OK", "OK"))
            .Items.Add(New ListItem("MS", "MS"))
            .Items.Add(New ListItem("TX", "TX"))

            'Sort the combo box by description, not by value 
            WebUtil.SortComboBox(cmbDE1, False)

        End With

        'Add the items to Drop Down List Two
        With cmbDE2
            ' This list is not sorted, so the Add order is the display order; USA stays before
            ' UNITED KINGDOM.
            .Items.Add(New ListItem("AFRICA", "AFRICA"))
            .Items.Add(New ListItem("CHINA", "CHINA"))
            .Items.Add(New ListItem("ITALY", "ITALY"))
            .Items.Add(New ListItem("JAPAN", "JAPAN"))
            .Items.Add(New ListItem("SPAIN", "SPAIN"))
            .Items.Add(New ListItem("USA", "USA"))
            .Items.Add(New ListItem("UNITED KINGDOM", "UNITED KINGDOM"))
            .Items.Add(New ListItem("UNITED STATES", "UNITED STATES"))

        End With

    End Sub

End Class
