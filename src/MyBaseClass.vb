' Base page that gives derived pages database helpers and a page index kept in ViewState.
' CreateDataTable and CreateDataView each run the given SQL against the Jet database file under
' ~/webdb and fill a new DataTable. CreatePagedDataSource wraps such a view for paging.
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Public Class MyBaseClass
    Inherits System.Web.UI.Page

#Region " 共通処理 "

    ''' <summary>
    ''' MyBase.OnLoad raises the Load event, so removing it would stop the derived pages' Page_Load
    ''' handlers from running.
    ''' </summary>
    Protected Overloads Overrides Sub OnLoad(ByVal e As EventArgs)

        ' 基本機能をコールする
        MyBase.OnLoad(e)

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
            ' Rows shown start at CurrentPageIndex × PageSize, e.g. index 2 with the default size
            ' 10 gives rows 20 to 29 of the view.
            .CurrentPageIndex = intPageIndex

        End With

        ' 完成したデータソースのハンドル
        Return pds

    End Function

    ' このデータソースに表を返します
    Public Function CreateDataTable(ByVal strSQL As String) As DataTable

        ' OLEDB接続を作ります
        Dim strConn As String = String.Format("PROVIDER=Microsoft.Jet.OLEDB.4.0;DATA Source={0}", Server.MapPath("~/webdb/Nwind.mdb"))
        Dim oConn As New OleDb.OleDbConnection(strConn)

        ' アダプタと表を作り、データを入れます
        Dim oAdapter As New OleDb.OleDbDataAdapter(strSQL, oConn)
        Dim dtCustomers As New DataTable
        ' Fill opens the closed connection itself and closes it afterwards, so no explicit Open or
        ' Close is needed.
        oAdapter.Fill(dtCustomers)

        ' 表を返します
        Return dtCustomers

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

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks of the same page; before anything is stored it
    ''' reads as 0.
    ''' </summary>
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


#End Region

End Class
