' Pages the Customers table through a DataList, using MyBaseClass's CreatePagedDataSource,
' CreateDataView and ViewState-backed CurrentPageIndex rather than copies of its own. Page_Load
' rebuilds the paged source from the database on each request, using the page size from
' dropPageSize and the stored index, and binds page 0 on the first request only. Page-size changes
' and navigation commands then call BindDataList, which saves the index, binds the list and sets
' the buttons.
Imports System.Web.UI.WebControls

Public Class PagedListPageVariant
    Inherits MyBaseClass

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents dropPageSize As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnFirst As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnPrevious As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnNext As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnLast As Global.System.Web.UI.WebControls.Button
    Protected WithEvents DataList1 As Global.System.Web.UI.WebControls.DataList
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

    Dim mpds As PagedDataSource

    ''' <summary>
    ''' Load runs before the postback's change and command events, so mpds already exists when their
    ''' handlers call BindDataList.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PagedDataSourceを作成します
        Dim strSQL As String = "Select * From Customers"

        ' DropDownListから値を読み込みます
        mpds = CreatePagedDataSource(strSQL, Int32.Parse(dropPageSize.SelectedValue), CurrentPageIndex)

        ' データリストをバインドします
        If Not IsPostBack Then
            ' 初回は最初のページをバインドするので0を渡します
            BindDataList(0)
        End If

    End Sub

    ''' <summary>
    ''' Resetting to 0 avoids an index past the last page: with 60 rows, index 5 at size 10 no
    ''' longer exists at size 50, which gives two pages.
    ''' </summary>
    Private Sub dropPageSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dropPageSize.SelectedIndexChanged
        ' ページサイズを変えたら常に最初のページを表示します
        BindDataList(0)
    End Sub

    ' ナビゲーションボタンからのコマンドイベント
    Sub Navigation_Command(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles Navigation.Command
        MovePage(e.CommandName)
    End Sub

    ' あるページの新インデックスからのDataListコントロールをバインドする
    Public Sub BindDataList(ByVal intNewPageIndex As Integer)

        ' ページデータソースの現在のインデックスを設定します
        CurrentPageIndex = intNewPageIndex
        ' Both are needed: ViewState keeps the index for the next postback, and mpds uses it for
        ' this binding and for the button state.
        mpds.CurrentPageIndex = intNewPageIndex

        ' DataListにページデータソースをバインドします
        With DataList1
            .DataSource = mpds
            .DataBind()
        End With

        ' ボタンを設定します
        SetButtons()

    End Sub

    ' ナビゲーションボタンを作成します
    Public Sub SetButtons()

        With mpds
            ' ボタンを操作します
            ' 最初と最後のページでは該当するボタンを無効にします
            btnFirst.Enabled = Not .IsFirstPage
            btnPrevious.Enabled = Not .IsFirstPage
            btnNext.Enabled = Not .IsLastPage
            btnLast.Enabled = Not .IsLastPage
        End With
    End Sub

    ' ボタンがクリックされた時に移動します
    Public Sub MovePage(ByVal strDirection As String)

        Dim intPageIndex As Integer = CurrentPageIndex

        With mpds

            Select Case strDirection
                Case "first"
                    intPageIndex = 0
                Case "prev"
                    ' Bounds use the stored index and mpds.PageCount, so "prev" at 0 and "next" on
                    ' the last page bind the same page again, as does an unknown command name.
                    If CurrentPageIndex > 0 Then intPageIndex -= 1
                Case "next"
                    If CurrentPageIndex < .PageCount - 1 Then intPageIndex += 1
                Case "last"
                    intPageIndex = .PageCount - 1
            End Select

            ' 新のページをバインドします
            BindDataList(intPageIndex)

        End With

    End Sub


End Class
