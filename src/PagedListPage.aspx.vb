' Shows the Customers table in a DataList one page at a time, with the page size taken from a
' drop-down and first/previous/next/last buttons. It inherits Page directly and carries its own
' copies of the data source helpers and the ViewState-backed page index. On every request
' Page_Load queries the database again and builds a PagedDataSource for the stored index. Load
' runs before postback change and command events, so mpds is ready when
' dropPageSize_SelectedIndexChanged or MovePage calls BindDataList. BindDataList stores the new
' index, binds the list and updates the buttons.
Imports System.Web.UI.WebControls
Imports System.Data.OleDb

Public Class PagedListPage
    Inherits System.Web.UI.Page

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

    ''' <summary>
    ''' Rebuilt in each Page_Load; it is not kept between requests, only the index in ViewState is.
    ''' </summary>
    Dim mpds As PagedDataSource

    ''' <summary>
    ''' Int32.Parse throws unless the selected item's value is an integer, so items in dropPageSize
    ''' must carry numeric values.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PagedDataSourceを作成します
        Dim strSQL As String = "Select * From Customers"

        ' DropDownListから値を読み込みます
        mpds = CreatePagedDataSource(strSQL, Int32.Parse(dropPageSize.SelectedValue), CurrentPageIndex)


        ' 初めてこのページをロードした初回アクセスであるならば
        If Not IsPostBack Then
            ' 最初のページをバインドするので、0を渡します
            BindDataList(0)
        End If

    End Sub

    ''' <summary>
    ''' Starting at page 0 keeps the index in range: at index 8 with size 10 and 91 rows, switching
    ''' to size 50 leaves only two pages, index 0 and 1.
    ''' </summary>
    Private Sub dropPageSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dropPageSize.SelectedIndexChanged
        ' ページサイズを変えたら常に最初のページを表示します
        BindDataList(0)
    End Sub

    ' ナビゲーションボタンからのコマンドイベント
    Sub Navigation_Command(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.CommandEventArgs) Handles Navigation.Command
        MovePage(e.CommandName)
    End Sub

    ' あるページの新インデックスから、DataListコントロールをバインドする
    Public Sub BindDataList(ByVal intNewPageIndex As Integer)

        ' ページデータソースの現在のインデックスを設定します
        CurrentPageIndex = intNewPageIndex
        ' The ViewState value carries the index to the next postback, while mpds needs it now for
        ' this binding and for IsFirstPage and IsLastPage in SetButtons.
        mpds.CurrentPageIndex = intNewPageIndex

        ' DataListにページデータソースをバインドします
        With DataList1
            .DataSource = mpds
            .DataBind()
        End With

        ' ボタンを設定します
        SetButtons()

    End Sub

    ' ページデータソースを作成します
    Public Function CreatePagedDataSource(ByVal strSQL As String, Optional ByVal intPageSize As Integer = 10, Optional ByVal intPageIndex As Integer = 0) As PagedDataSource

        Dim pds As New PagedDataSource

        With pds
            ' PagedDataSource
            ' ビューをデータ元にセットします
            .DataSource = CreateDataView(strSQL)

            ' ページングを可能にする
            .AllowPaging = True

            ' ページサイズとページインデックス
            .PageSize = intPageSize
            .CurrentPageIndex = intPageIndex

        End With

        ' 完成したデータソースのハンドル
        Return pds

    End Function

    ' このデータソースにビューを返します
    Public Function CreateDataView(ByVal strSQL As String) As Data.DataView

        ' OLEDB接続を作ります
        Dim strConn As String = String.Format("PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA Source={0}", Server.MapPath("~/webdb/Nwind.mdb"))
        Dim oConn As New OleDb.OleDbConnection(strConn)

        ' アダプタと表を作り、データを入れます
        Dim oAdapter As New OleDb.OleDbDataAdapter(strSQL, oConn)
        Dim dtCustomers As New DataTable
        oAdapter.Fill(dtCustomers)

        ' VIEWを返します
        Return New DataView(dtCustomers)

    End Function

    ' ナビゲーションボタンを作成します
    Public Sub SetButtons()


        ' Relies on BindDataList having set mpds.CurrentPageIndex first.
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

        ' Starts from the stored index, so "prev" and "next" step from the page last shown, and
        ' any other command name rebinds that same page.
        Dim intPageIndex As Integer = CurrentPageIndex

        With mpds

            Select Case strDirection
                Case "first"
                    intPageIndex = 0
                Case "prev"
                    If CurrentPageIndex > 0 Then intPageIndex -= 1
                Case "next"
                    If CurrentPageIndex < .PageCount - 1 Then intPageIndex += 1
                Case "last"
                    ' PageCount comes from the row count and page size: 91 rows at size 10 gives
                    ' 10 pages, so "last" goes to index 9 and "next" from 9 stays at 9.
                    intPageIndex = .PageCount - 1
            End Select

            '  ページをバインドします
            BindDataList(intPageIndex)

        End With

    End Sub

    ' ページデータソースの現在のページインデックス
    Public Property CurrentPageIndex() As Integer
        Get
            Dim o As Object = ViewState("CurrentPageIndex")
            If (o Is Nothing) Then
                Return 0
            End If
            Return CType(o, Integer)
        End Get
        Set(ByVal Value As Integer)
            ViewState("CurrentPageIndex") = Value
        End Set
    End Property

End Class
