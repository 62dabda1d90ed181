Option Strict On
Option Explicit On


Partial Public Class frmNonVisFunc

    '''<summary>
    '''lblNVF1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNVF1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtNVF1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtNVF1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblNVF2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNVF2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cmdNVF1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdNVF1 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdDemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdDemo As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdNVF2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdNVF2 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lblNVF3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNVF3 As Global.System.Web.UI.WebControls.Label
End Class
