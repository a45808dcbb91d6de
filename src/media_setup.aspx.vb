' Lists every media record not flagged as deleted in the Result grid, with the names of the staff
' who added and last updated it, and lets the user soft-delete a record. Each request opens one
' connection in Page_Load, shares it across the handlers, and closes it in Page_Unload. While rows
' bind, each delete link is given its row position, and Result_RowCommand turns that position back
' into the row's grid key. After a delete, the page updates the row and rebinds the grid.
Option Strict Off
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports MySql.Data.MySqlClient

Partial Class MediaPlayer_Media_Setup
    Inherits System.Web.UI.Page

    Dim objDB As New POSMySQL.POSControl.CDBUtil
    Dim objCnn As New MySqlConnection

    ''' <summary>
    ''' Counts the data rows as they bind, so each delete link carries its position among the grid's
    ''' DataKeys.
    ''' </summary>
    Private Index As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This runs on postbacks too, because Result_RowCommand runs its update on this
        ' connection.
        objCnn = objDB.EstablishConnection()
        If Not Page.IsPostBack Then
            ' The grid is bound only on the first visit. On postbacks it is rebuilt from view
            ' state until a delete rebinds it.
            ViewReport()
        End If

    End Sub
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub

    Sub ViewReport()


        Dim dt As New DataTable
        Dim strSQL As String = ""
        ' The left joins keep media rows whose inputby or updateby matches no staff record. In
        ' that case the joined name is null.
        strSQL = "SELECT a.*,concat(b.stafffirstname,'  ',b.stafflastname) As inputname,concat(c.stafffirstname,'  ',c.stafflastname) As updatename FROM mediaplayer a LEFT OUTER JOIN staffs b ON a.inputby=b.staffid LEFT OUTER JOIN staffs c ON a.updateby=c.staffid WHERE a.Deleted=0"
        dt = objDB.List(strSQL, objCnn)

        If dt.Rows.Count > 0 Then
            Result.DataSource = dt
            Result.DataBind()
        Else
            ' An empty table would render no rows, so a placeholder message row is shown instead.
            ShowNoResultFound(dt, Result)
        End If
    End Sub
    Private Sub ShowNoResultFound(ByVal source As DataTable, ByVal gv As GridView)
        ' A blank row makes the grid render one data row. That row's cells are then replaced by a
        ' single centred cell spanning every declared column.
        source.Rows.Add(source.NewRow())
        gv.DataSource = source
        gv.DataBind()

        Dim columncount As Integer = gv.Columns.Count

        gv.Rows(0).Cells.Clear()
        gv.Rows(0).Cells.Add(New TableCell())
        gv.Rows(0).Cells(0).ColumnSpan = columncount
        gv.Rows(0).Cells(0).HorizontalAlign = HorizontalAlign.Center
        gv.Rows(0).Cells(0).ForeColor = Drawing.Color.Red
        gv.Rows(0).Cells(0).Text = "NO RESULT FOUND!"
    End Sub
    Protected Sub Result_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs) Handles Result.RowCommand

        Select Case e.CommandName
            Case "cmDelete"
                Try
                    ' A CommandArgument that cannot be parsed, or a position outside DataKeys,
                    ' throws and lands in the error alert.
                    Dim intMediaID As Integer = CInt(Result.DataKeys(Integer.Parse(e.CommandArgument.ToString())).Value)


                    Dim strSQL As String
                    ' The row is only flagged, and the WHERE a.Deleted=0 filter in ViewReport
                    ' hides it after the rebind.
                    strSQL = "UPDATE mediaplayer SET deleted=1"
                    strSQL = strSQL & " WHERE mediaid=" & intMediaID
                    objDB.sqlExecute(strSQL, objCnn)
                    ViewReport()
                    ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('ลบข้อมูลเรียบร้อยแล้ว')</script>", False)
                Catch ex As Exception
                    ScriptManager.RegisterStartupScript(Page, GetType(String), "Test", "<script>alert('เกิดข้อผิดพลาดในการลบข้อมูล')</script>", False)
                End Try
        End Select
    End Sub
    Protected Sub Result_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles Result.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' The placeholder row from ShowNoResultFound has a null mediaid. It gets no links and
            ' does not advance Index.
            If Not IsDBNull(DataBinder.Eval(e.Row.DataItem, "mediaid")) Then
                Dim lnkDelete As LinkButton
                lnkDelete = CType(e.Row.Cells(0).FindControl("lnkDelete"), LinkButton)
                ' If the confirm dialog returns false, the click is cancelled and no delete
                ' postback happens. The file name is escaped for the script string.
                lnkDelete.Attributes.Add("OnClick", "javascript:return confirm('คุณต้องการลบไฟล์  : " & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(DataBinder.Eval(e.Row.DataItem, "FileName"))) & " ใช่หรือไม่')")
                lnkDelete.CommandArgument = Index.ToString()
                Index += 1

                Dim MediaID As Integer
                MediaID = DataBinder.Eval(e.Row.DataItem, "MediaID")

                Dim MediaFileName As Label
                Dim MediaShopLink As Label

                MediaFileName = CType(e.Row.Cells(0).FindControl("MediaFileName"), Label)
                MediaShopLink = CType(e.Row.Cells(0).FindControl("MediaShopLink"), Label)

                MediaShopLink.Text = "<a href=""#"" OnClick=""JavaScript: newWindow = window.open( '../MediaPlayer/Media_Shoplink.aspx?MediaID=" & MediaID & "', '', 'width=520,height=300,toolbar=0,location=0,directories=0,status=0,menuBar=0,scrollBars=1,resizable=0' ); newWindow.focus()"">กำหนดสาขา</a>"
                ' The file name is HTML-encoded before it is placed inside the raw anchor markup.
                MediaFileName.Text = "<a href=""#"" OnClick=""JavaScript: newWindow = window.open( '../MediaPlayer/Media_View.aspx?MediaID=" & MediaID & "', '', 'width=500,height=350,toolbar=0,location=0,directories=0,status=0,menuBar=0,scrollBars=1,resizable=0' ); newWindow.focus()"">" & System.Web.HttpUtility.HtmlEncode(Convert.ToString(DataBinder.Eval(e.Row.DataItem, "MediaFileName"))) & " </a>"
            End If
        End If
    End Sub


End Class
