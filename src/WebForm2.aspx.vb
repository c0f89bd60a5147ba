Imports System.Web.UI.WebControls

''' <summary>
''' Test page that writes out the CommandName of a Navigation click. The three NavigationButton
''' fields have no handlers here.
''' </summary>
Public Class WebForm2
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents NavigationButton1 As System.Web.UI.WebControls.Button
    Protected WithEvents NavigationButton2 As System.Web.UI.WebControls.Button
    Protected WithEvents NavigationButton3 As System.Web.UI.WebControls.Button
    Protected WithEvents Navigation As System.Web.UI.WebControls.Button

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

    Sub Navigation_Command(ByVal sender As Object, ByVal e As CommandEventArgs) Handles Navigation.Command
        ' Written while events are handled, so the text comes ahead of the page's rendered markup,
        ' not inside it.
        Response.Write(e.CommandName)
    End Sub

End Class
