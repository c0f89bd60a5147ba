' Shows the Customers table in a DataGrid whose built-in pager is hidden, so paging is done by
' first/previous/next/last buttons and a drop-down of page numbers. Each handler sets
' DataGrid1.CurrentPageIndex and calls BindDataGrid. BindDataGrid takes the table from the
' application Cache and queries through the base class only when the entry is missing. It then
' rebinds the grid, rebuilds the page list and page count, and updates which buttons are enabled.
' The grid is bound on the first request, and on postbacks the handlers do the binding.
Imports System.Web.UI.WebControls

Public Class DataGridPagerPage
    Inherits MyBaseClass

    ''' <summary>
    ''' Application Cache key, shared by every user of this page, so the database is queried only
    ''' when the entry is missing.
    ''' </summary>
    Dim mstrCacheKey As String = "CustomerDataTable"
    Dim mdtCustomers As DataTable

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents btnFirst As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnPrevious As Global.System.Web.UI.WebControls.Button
    Protected WithEvents dropPages As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtPages As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnNext As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnLast As Global.System.Web.UI.WebControls.Button
    Protected WithEvents DataGrid1 As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents Navigation As Global.System.Web.UI.WebControls.Button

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
        DataGrid1.PagerStyle.Visible = False
        If Not IsPostBack Then
            BindDataGrid()
        End If
    End Sub

    Private Sub DataGrid1_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGrid1.PageIndexChanged
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        BindDataGrid()
    End Sub

    Sub Navigation_Command(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles Navigation.Command
        MovePage(e.CommandName)
    End Sub

    ''' <summary>
    ''' SelectedValue is a 1-based page number while CurrentPageIndex is 0-based, so choosing "3"
    ''' shows index 2.
    ''' </summary>
    Private Sub dropPages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dropPages.SelectedIndexChanged
        ' 選択されたページ番号をページインデックスに変換します
        DataGrid1.CurrentPageIndex = Int32.Parse(dropPages.SelectedValue) - 1
        BindDataGrid()
    End Sub

    ' DataGridにデータをバインドします
    Public Sub BindDataGrid()

        ' The Cache entry does not depend on this query text, so a different statement would still
        ' get the cached table while the entry exists.
        Dim strSQL As String = "Select * From Customers"

        ' キャッシュからデータテーブルをロードします
        mdtCustomers = CType(Cache(mstrCacheKey), DataTable)

        ' データテーブルが未だキャッシュされていない場合、これを行って下さい
        If mdtCustomers Is Nothing Then
            mdtCustomers = CreateDataTable(strSQL)
            ' Stored without expiration arguments, so later database changes are not seen while
            ' this entry remains.
            Cache(mstrCacheKey) = mdtCustomers
        End If

        ' そしてデータグリッドにバインドします
        With DataGrid1
            .DataSource = mdtCustomers
            .DataBind()
        End With

        ' DropDownListにソースを与えます
        With dropPages
            ' Must come after DataGrid1.DataBind, since the grid's PageCount is computed when it
            ' binds; the list holds 1 to PageCount, e.g. 1, 2, 3 for three pages.
            .DataSource = CreatePageArray() ' ArrayList関数をコール
            .DataBind()
            ' List position equals the page index because the numbers start at 1: index 2 selects
            ' the item "3".
            .SelectedIndex = DataGrid1.CurrentPageIndex
        End With

        ' ページ数に設定されたページテキストを設定します
        txtPages.Text = DataGrid1.PageCount.ToString

        ' ボタンを設定します
        SetButtons() 'Subをコール

    End Sub

    ' ページの配列を作成します
    Public Function CreatePageArray() As ArrayList

        ' ArrayListをインスタンス化します
        Dim alPages As New ArrayList

        ' カウンタを作成します
        Dim iCount As Integer

        ' データグリッドからページ数を得て、配列にループで読み込みます
        For iCount = 1 To DataGrid1.PageCount
            ' ArrayListにページ番号を追加します
            alPages.Add(iCount)
        Next

        ' アレイを返します
        Return alPages

    End Function

    ' 前の次のボタンを設定します
    Public Sub SetButtons()

        Dim blnFirstPage As Boolean
        Dim blnLastPage As Boolean

        ' With a single page both flags are true and all four buttons are disabled.
        blnFirstPage = (DataGrid1.CurrentPageIndex = 0)
        blnLastPage = (DataGrid1.CurrentPageIndex = DataGrid1.PageCount - 1)

        btnFirst.Enabled = Not blnFirstPage
        btnPrevious.Enabled = Not blnFirstPage
        btnNext.Enabled = Not blnLastPage
        btnLast.Enabled = Not blnLastPage

    End Sub


    ''' <summary>
    ''' "prev" and "next" stop at the ends, e.g. "next" on index 4 of five pages stays at 4, and a
    ''' name other than the four listed just rebinds the current page.
    ''' </summary>
    Public Sub MovePage(ByVal strDirection As String)

        With DataGrid1
            Select Case strDirection
                Case "first"
                    .CurrentPageIndex = 0
                Case "prev"
                    If .CurrentPageIndex > 0 Then .CurrentPageIndex -= 1
                Case "next"
                    If .CurrentPageIndex < .PageCount - 1 Then .CurrentPageIndex += 1
                Case "last"
                    .CurrentPageIndex = .PageCount - 1
            End Select
        End With

        BindDataGrid()

    End Sub


End Class
