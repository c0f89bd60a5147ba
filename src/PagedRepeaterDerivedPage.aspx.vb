Imports System.Web.UI.WebControls

''' <summary>
''' Same paging steps as PagedRepeaterPage. CreatePagedDataSource and CurrentPageIndex are not
''' declared here and come from MyBaseClass.
''' </summary>
Public Class PagedRepeaterDerivedPage
    Inherits MyBaseClass

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents dropPageSize As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnFirst As System.Web.UI.WebControls.Button
    Protected WithEvents btnPrevious As System.Web.UI.WebControls.Button
    Protected WithEvents btnNext As System.Web.UI.WebControls.Button
    Protected WithEvents btnLast As System.Web.UI.WebControls.Button
    Protected WithEvents Repeater1 As System.Web.UI.WebControls.Repeater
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

    ''' <summary>
    ''' Rebuilt in every Page_Load, so it is never carried from one request to the next.
    ''' </summary>
    Dim mpds As PagedDataSource

    ''' <summary>
    ''' Must run before the event handlers below, since they all use mpds.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim strSQL As String
        'we need the SQL to refresh our data
        strSQL = "Select * From Customers"

        'update our property with our current page index
        mpds = CreatePagedDataSource(strSQL, Integer.Parse(dropPageSize.SelectedValue), CurrentPageIndex)

        If Not IsPostBack Then
            BindRepeater(0)
        End If
    End Sub

    ''' <summary>
    ''' Going back to index 0 avoids keeping a page index beyond the page count of the new size.
    ''' </summary>
    Private Sub dropPageSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dropPageSize.SelectedIndexChanged
        'get datasource and bind
        BindRepeater(0)
    End Sub

    ''' <summary>
    ''' Any other CommandName rebinds the current page.
    ''' </summary>
    Sub Navigation_Command(ByVal sender As Object, ByVal e As CommandEventArgs) Handles Navigation.Command
        'User click a navigation button, let's move paging direction
        MovePage(e.CommandName)
    End Sub

    Sub BindRepeater(ByVal intNewPageIndex As Integer)
        'update property with new page index so it sticks after postbacks
        CurrentPageIndex = intNewPageIndex
        'update PagedDataSource with our new page index
        mpds.CurrentPageIndex = intNewPageIndex
        With Repeater1
            'bind our control to new PagedDataSource object with new CurrentPageIndex
            .DataSource = mpds
            .DataBind()
        End With

        'the paging buttons display based on current paging settings
        SetButtons()
    End Sub

    ''' <summary>
    ''' A single page disables all four buttons, since it is both first and last.
    ''' </summary>
    Sub SetButtons()
        'ensure buttons display properly for current page index in view
        With mpds
            btnFirst.Enabled = Not .IsFirstPage
            btnPrevious.Enabled = Not .IsFirstPage
            btnNext.Enabled = Not .IsLastPage
            btnLast.Enabled = Not .IsLastPage
        End With
    End Sub

    ''' <summary>
    ''' A prev or next that would leave the range keeps the index as it is.
    ''' </summary>
    Sub MovePage(ByVal strDirection As String)
        'update property value to sync with current page index in repeater
        Dim intNewPageIndex As Integer = CurrentPageIndex

        'determine which direction we need to move the paging index to
        With mpds
            Select Case strDirection
                Case "first"
                    'top of list, set index to 0
                    intNewPageIndex = 0
                Case "prev"
                    'can we go back more?
                    If CurrentPageIndex > 0 Then
                        'if so, let's go back
                        intNewPageIndex = intNewPageIndex - 1
                    End If
                Case "next"
                    'can we go forward more?  the page index starts at 0!!
                    If CurrentPageIndex < .PageCount - 1 Then
                        'if so, let's go forward
                        intNewPageIndex = intNewPageIndex + 1
                    End If
                Case "last"
                    'last page, the page index starts at zero so we have to offset 1
                    intNewPageIndex = .PageCount - 1
            End Select
        End With

        'rebind repeater with updated paging index
        BindRepeater(intNewPageIndex)
    End Sub

End Class
