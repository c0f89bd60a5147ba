Imports System.Web.UI.WebControls

''' <summary>
''' Pages the Customers table through Repeater1. Only the page index is kept in view state, and
''' every row is fetched again on each request.
''' </summary>
Public Class PagedRepeaterPage
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Repeater1 As System.Web.UI.WebControls.Repeater
    Protected WithEvents btnFirst As System.Web.UI.WebControls.Button
    Protected WithEvents btnPrevious As System.Web.UI.WebControls.Button
    Protected WithEvents btnNext As System.Web.UI.WebControls.Button
    Protected WithEvents btnLast As System.Web.UI.WebControls.Button
    Protected WithEvents dropPageSize As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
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
    ''' Load runs before the postback event handlers, and they all read mpds, so it has to be
    ''' created here first.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim strSQL As String
        'we need the SQL to refresh our data
        strSQL = "Select * From Customers"

        'update our property with our current page index
        mpds = CreatePagedDataSource(strSQL, Integer.Parse(dropPageSize.SelectedValue), CurrentPageIndex)

        ' On postbacks the event handlers do the binding instead.
        If Not IsPostBack Then
            BindRepeater(0)
        End If
    End Sub

    ''' <summary>
    ''' The new size is already in mpds from Page_Load. Going back to index 0 avoids an index past
    ''' the end: 91 rows on index 9 at size 10, switched to size 50, leaves only indexes 0 and 1.
    ''' </summary>
    Private Sub dropPageSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dropPageSize.SelectedIndexChanged
        'get datasource and bind
        BindRepeater(0)
    End Sub

    ''' <summary>
    ''' Any CommandName other than first, prev, next or last rebinds the current page unchanged.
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

    Function CreatePagedDataSource(ByVal strSQL As String, Optional ByVal intPageSize As Integer = 10, Optional ByVal intPageIndex As Integer = 0) As PagedDataSource
        'creates and populates our paging object
        Dim pds As New PagedDataSource
        'grab our data
        Dim dv As DataView = CreateDataView(strSQL)

        With pds
            'set datasource with data
            .DataSource = dv
            'enable paging mode
            .AllowPaging = True
            'set paging size
            .PageSize = intPageSize
            'set paging position based on CurrentPageIndex
            .CurrentPageIndex = intPageIndex
        End With
        'return to caller
        Return pds
    End Function

    ''' <summary>
    ''' Fill opens and closes the connection itself, so it is never opened here. The database file
    ''' is resolved under the application root.
    ''' </summary>
    Function CreateDataView(ByVal strSQL As String) As System.Data.DataView
        'builds DataView object with our data
        Dim connStr As String = String.Format("PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA Source={0}", Server.MapPath("~/webdb/Nwind.mdb"))
        Dim conn As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(connStr)
        Dim myDataAdapter As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, conn)
        Dim myDataTable As DataTable = New DataTable
        myDataAdapter.Fill(myDataTable)

        'return our new DataView
        Return New DataView(myDataTable)
    End Function

    ''' <summary>
    ''' With a single page, IsFirstPage and IsLastPage are both true, so all four buttons are
    ''' disabled.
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
    ''' Starts from the view state index, not from mpds. A prev or next that would leave the range
    ''' keeps the index as it is.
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

    Property CurrentPageIndex() As Integer
        Get
            'store pageindex in viewstate so it sticks between page trips
            Dim o As Object = ViewState("CurrentPageIndex")
            'initialize index to zero if not set, otherwise return value
            If o Is Nothing Then
                ' The first request, or view state without this key, reads as page 0.
                Return 0
            Else
                Return CType(o, Integer)
            End If
        End Get
        Set(ByVal Value As Integer)
            'set value in viewstate so it sticks between page trips
            ViewState("CurrentPageIndex") = Value
        End Set
    End Property

End Class
