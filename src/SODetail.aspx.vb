Imports Vision4.VS4Standard.StandardObject
Imports Vision4.VS4Database.DatabaseObject
Imports Vision4.VS4Database2.Database2Object
Imports Vision4.VS4Database2.BillFooterObject2
Imports System.Data
Imports System.Data.OleDb
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class SODetail
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Read once per page instance from the "ConnStr" configuration entry. Page_Load copies it into
    ''' Session("ConnString"), and every data method here reads the session value, so they rely on
    ''' Page_Load having run earlier in the same request.
    ''' </summary>
    Dim ConnStr As String = ConfigurationManager.ConnectionStrings("ConnStr").ConnectionString
    Dim vs4std As New Vision4.VS4Standard.StandardObject
    Dim vs4dbl As New Vision4.VS4Database.DatabaseObject
    Dim vs4dbl2 As New Vision4.VS4Database2.Database2Object
    Dim bill As New Vision4.VS4Database2.BillFooterObject2
    Dim ds As New DataSet
    Dim DefaultBook As String = "SD"
    Dim DefaultCampaign As String = "-"
    Dim DefaultProject As String = "-"
    Dim ActiveBranchCode As String = "00"
    Dim SONo As String
    ''' <summary>
    ''' bPdtCode, bPdtName and bDataUse are refilled from the query string on every request,
    ''' postbacks included, because loaddata and the click handlers read them after Page_Load.
    ''' </summary>
    Dim bPdtCode As String
    Dim bPdtName As String
    Dim bDataUse As String
    Dim bUnit As String

    ''' <summary>
    ''' Query values are read on every request, but the grid is only loaded on a first request; on a
    ''' postback the grid keeps its rows from view state. The click handlers then transfer back to
    ''' this page with the same query string.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Session("ConnString") = ConnStr
        ' The sale number is HTML-encoded for display, while the raw query value goes into the
        ' link to SaleOrder.aspx as its SONO argument.
        lSaleNo.Text = Server.HtmlEncode(Request.QueryString("SOMID"))
        lSaleNo.NavigateUrl = "SaleOrder.aspx?SONO=" & Request.QueryString("SOMID")
        bPdtCode = Request.QueryString("TSOBTPOSCode")
        bPdtName = Request.QueryString("TSOBPOSName")
        tPdtCode.Text = bPdtCode
        tPdtName.Text = bPdtName
        ' "-" becomes "/" so both separators split the same way later. If TSOBUseDate is missing
        ' from the query, Replace is called on Nothing and throws before anything else loads.
        bDataUse = Request.QueryString("TSOBUseDate").Replace("-", "/")

        If Not Page.IsPostBack Then
            loaddata()
        End If
        ' Header alignment for the first four GV columns is applied on every request, not only on
        ' the first load.
        GV.Columns(0).HeaderStyle.HorizontalAlign = HorizontalAlign.Center
        GV.Columns(1).HeaderStyle.HorizontalAlign = HorizontalAlign.Center
        GV.Columns(2).HeaderStyle.HorizontalAlign = HorizontalAlign.Center
        GV.Columns(3).HeaderStyle.HorizontalAlign = HorizontalAlign.Center
    End Sub
    ''' <summary>
    ''' Converts with CInt, so a non-numeric year throws. If the year equals the current year, the
    ''' result is that year plus 543; any other year comes back unchanged. For example, with current
    ''' year Y, "Y" gives Y+543 and "Y-1" gives "Y-1". Only UpdateCancelStatus calls it, on the
    ''' third date part.
    ''' </summary>
    Private Function CYear(ByVal bYear As String) As String
        Dim iYear As Integer
        Dim YearLast As Integer
        iYear = CInt(bYear)
        YearLast = Now.Year - iYear
        If YearLast = 0 Then
            CYear = CStr(iYear + 543)
        Else
            CYear = CStr(iYear)
        End If
    End Function
    ''' <summary>
    ''' Loads every row in VS4VSO for the product code and use date from the query string and binds
    ''' them to GV. Binding fires GV_RowDataBound once per row, which formats each row and opens a
    ''' further connection per row through CountProduct.
    ''' </summary>
    Private Sub loaddata()
        Dim sql As String
        Dim tmps() As String
        Dim bdate As Date
        Dim cn As New OleDbConnection
        ' The date must have at least three "/"-separated parts; with fewer, tmps(2) throws
        ' IndexOutOfRangeException.
        tmps = bDataUse.Split("/"c)
        bdate = vs4std.CTDATE(tmps(0) & "/" & tmps(1) & "/" & tmps(2))
        ' The date is written in year-month-day order without zero padding, so month 3 and day 7
        ' give "-3-7". Only the product code is passed as a parameter.
        sql = " Select TSOBTSODNo,TSOBLn,TSOBPrice,TARNName2,TARNName,TSODInvoiceStatus,TSODDeliveryStatus,TSODConfirmStatus,TSODApproveStatus,TSODCancelStatus,TSOBUseDate,TSODCusAddress,TSODDescription,TSODContactNote,TSODTARNCode,TSODCustomerName,TSODGrandTotal  from VS4VSO" & _
        " Where TSOBTPOSCode = ? and TSOBUseDate = '" & bdate.Year & "-" & bdate.Month & "-" & bdate.Day & "'"
        cn.ConnectionString = Session("ConnString")
        cn.Open()
        Dim da As New OleDbDataAdapter(sql, cn)
        ' OleDb binds "?" placeholders by position, so this single value fills TSOBTPOSCode. A
        ' missing query value becomes an empty string rather than a null parameter.
        da.SelectCommand.Parameters.AddWithValue("?", If(bPdtCode, ""))
        Dim ds As New DataSet()
        ' The connection is already open, so Fill leaves it open; it is closed explicitly after
        ' binding.
        da.Fill(ds, "VS4VSO")
        Dim dv As DataView = ds.Tables("VS4VSO").DefaultView
        GV.DataSource = dv
        GV.DataBind()
        cn.Close()
        cn = Nothing
    End Sub
    ''' <summary>
    ''' Reads this product's not-yet-cancelled rows for the order in HDSoNo, binds them to GridView1
    ''' and joins their use dates into the MulDate cookie. It then sets the cancel flag on the order
    ''' in VS4TSO. The select must run first, because after the update the TSODCancelStatus=0 filter
    ''' would match nothing.
    ''' </summary>
    Private Sub UpdateCancelStatus()
        Dim cn As New OleDbConnection
        Dim cmd As New OleDbCommand

        cn.ConnectionString = Session("ConnString")
        cn.Open()

        Dim sql As String
        Dim ct As Integer
        With cmd
            .Connection = cn
            .CommandType = CommandType.Text
        End With
        Dim tmps() As String
        Dim rtnDate As String
        Dim bdate As Date
        tmps = bDataUse.Split("/"c)
        bdate = vs4std.CTDATE(tmps(0) & "/" & tmps(1) & "/" & CYear(tmps(2)))

        sql = " Select TSOBTSODNo,TSOBPrice,TARNName2,TARNName,TSODInvoiceStatus,TSODCancelStatus,TSOBUseDate  from VS4VSO" & _
        " Where TSOBTPOSCode = ? And TSODCancelStatus=0 and TSOBTSODNo=?"
        Dim da As New OleDbDataAdapter(sql, cn)
        da.SelectCommand.Parameters.AddWithValue("?", tPdtCode.Text)
        da.SelectCommand.Parameters.AddWithValue("?", HDSoNo.Value.Trim)
        Dim ds As New DataSet()
        da.Fill(ds, "VS4VSO")
        Dim dv As DataView = ds.Tables("VS4VSO").DefaultView
        GridView1.DataSource = dv
        GridView1.DataBind()

        rtnDate = ""
        ' Joins the seventh cell of each GridView1 row with commas. Rows with dates A, B and C
        ' give "A,B,C"; no rows leaves an empty string, which is still written to the cookie.
        For ct = 0 To GridView1.Rows.Count - 1
            If ct = 0 Then
                rtnDate = GridView1.Rows(ct).Cells(6).Text.Trim
            Else
                rtnDate = rtnDate.Trim & "," & GridView1.Rows(ct).Cells(6).Text.Trim
            End If

        Next

        Dim cookie As New HttpCookie("MulDate")
        cookie.Value = rtnDate
        Response.Cookies.Add(cookie)

        ' Filters only on TSODNO, so the flag is set for the whole order, not just the product
        ' shown on this page.
        sql = "UPDATE VS4TSO SET TSODCancelStatus=1"
        sql = sql & " WHERE TSODNO=?"
        sql = vs4dbl.FormatSQL(sql, "MSSQL", False, False)

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("?", HDSoNo.Value.Trim)
        ' The same open connection serves both the earlier select and this update; it is closed
        ' straight after.
        cmd.ExecuteNonQuery()
        cn.Close()
        cn = Nothing
    End Sub
    ''' <summary>
    ''' Sets the confirm flag for the order number held in HDSoNo, using the same connection,
    ''' FormatSQL and parameter pattern as the cancel and approve updates.
    ''' </summary>
    Private Sub UpdateConfirm()
        Dim cn As New OleDbConnection
        Dim cmd As New OleDbCommand

        cn.ConnectionString = Session("ConnString")
        cn.Open()

        Dim sql As String
        With cmd
            .Connection = cn
            .CommandType = CommandType.Text
        End With

        sql = "UPDATE VS4TSO SET TSODConfirmStatus=1"
        sql = sql & " WHERE TSODNO=?"
        sql = vs4dbl.FormatSQL(sql, "MSSQL", False, False)

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("?", HDSoNo.Value.Trim)
        cmd.ExecuteNonQuery()
        cn.Close()
        cn = Nothing
    End Sub
    ''' <summary>
    ''' Counts rows in VS4VSO for order number bNo, leaving out rows whose cancel status is 1. A
    ''' Nothing argument is sent as an empty string. COUNT always returns a value, so an unknown
    ''' order yields 0. Each call opens and closes its own connection.
    ''' </summary>
    Public Function CountProduct(ByVal bNo As String) As Integer
        Dim sql As String
        Dim cn As New OleDbConnection
        Dim cmd As New OleDbCommand

        cn.ConnectionString = Session("ConnString")
        cn.Open()
        With cmd
            .Connection = cn
            .CommandType = CommandType.Text
        End With
        sql = "select Count(TSOBLn) from VS4VSO"
        sql = sql & " WHERE TSOBTSODNo=? and  TSODCancelStatus<>1"
        sql = vs4dbl.FormatSQL(sql, "MSSQL", False, False)
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("?", If(bNo, ""))
        ' Assigning to the function name and the Return below both hand back the same count.
        CountProduct = CInt(cmd.ExecuteScalar())
        cn.Close()
        cn = Nothing
        Return CountProduct
    End Function
    ''' <summary>
    ''' Sets the approve flag for the order in HDSoNo, following the same steps as UpdateConfirm.
    ''' </summary>
    Private Sub UpdateApprove()
        Dim cn As New OleDbConnection
        Dim cmd As New OleDbCommand

        cn.ConnectionString = Session("ConnString")
        cn.Open()

        Dim sql As String
        With cmd
            .Connection = cn
            .CommandType = CommandType.Text
        End With

        sql = "UPDATE VS4TSO SET TSODApproveStatus=1"
        sql = sql & " WHERE TSODNO=?"
        sql = vs4dbl.FormatSQL(sql, "MSSQL", False, False)

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("?", HDSoNo.Value.Trim)
        cmd.ExecuteNonQuery()
        cn.Close()
        cn = Nothing
    End Sub
    ''' <summary>
    ''' Handles data rows only; header and footer rows pass through unchanged. The cancel label is
    ''' handled first because it sets Remark, which turns the later order, customer and status
    ''' labels red.
    ''' </summary>
    Private Sub GV_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GV.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            e.Row.Attributes.Add("onmouseover", "this.style.backgroundColor='#CCCCCC';")
            ' The mouse-out colour restores the row's banding. RowIndex 0 gives (0+1) Mod 2 = 1,
            ' so it returns to white; RowIndex 1 gives 0, so it returns to light grey.
            If (e.Row.RowIndex + 1) Mod 2 = 0 Then
                e.Row.Attributes.Add("onmouseout", "this.style.backgroundColor='#F0F0F0';")
            Else
                e.Row.Attributes.Add("onmouseout", "this.style.backgroundColor='#FFFFFF';")
            End If
            Dim Remark As Boolean = False

            Dim lbAmount As Label
            Dim lbCancel As Label = CType(e.Row.FindControl("lblCancel"), Label)

            Dim lbConfirm As Label
            Dim lbDate As Label
            Dim lbApprove As Label
            Dim lbAddress As Label
            Dim lbDescription As Label
            Dim lbTel As Label
            Dim lbGrandtotal As Label
            Dim lbLn As Label
            Dim lbARCode As Label
            Dim lbARName As Label
            Dim lbNo As Label
            Dim lbPrice As Label
            Dim lbDelivery As Label
            Dim lbInvoice As Label


            If Not IsNothing(lbCancel) Then
                ' DataItem is the bound DataRowView, indexed by column name. A null status leaves
                ' the label as the template set it, and Remark stays False.
                If Not IsDBNull(e.Row.DataItem("TSODCancelStatus")) Then
                    lbCancel.Text = CStr(e.Row.DataItem("TSODCancelStatus"))
                    lbCancel.Width = Unit.Pixel(50)
                    lbCancel.BorderStyle = BorderStyle.None
                    ' The status is compared as text: only "1" counts as cancelled, and every
                    ' other non-null value shows "No".
                    If lbCancel.Text = "1" Then
                        Remark = True
                        lbCancel.Text = "Yes"
                        lbCancel.ForeColor = System.Drawing.Color.Red
                    Else
                        lbCancel.Text = "No"
                    End If
                    ' The cell indexes used for alignment assume GV's column order; a reordered
                    ' column would align the wrong cell.
                    e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Center
                End If
            End If

            ' lblNo must exist in any row that has lblAmount, because its text is the order number
            ' passed to CountProduct at the end of this handler.
            lbNo = CType(e.Row.FindControl("lblNo"), Label)
            If Not IsNothing(lbNo) Then
                If Not IsDBNull(e.Row.DataItem("TSOBTSODNo")) Then
                    lbNo.Text = CStr(e.Row.DataItem("TSOBTSODNo"))
                    lbNo.Width = Unit.Pixel(100)
                    If Remark = True Then
                        lbNo.ForeColor = System.Drawing.Color.Red
                    End If

                End If
            End If
            lbPrice = CType(e.Row.FindControl("lblPrice"), Label)
            If Not IsNothing(lbPrice) Then
                If Not IsDBNull(e.Row.DataItem("TSOBPrice")) Then
                    ' Formats with two decimals using the current culture, so 1234.5 shows as
                    ' "1,234.50" under an English culture.
                    lbPrice.Text = FormatNumber(e.Row.DataItem("TSOBPrice"), 2)
                    e.Row.Cells(1).HorizontalAlign = HorizontalAlign.Right
                End If
            End If
            lbARCode = CType(e.Row.FindControl("lblARCode"), Label)
            If Not IsNothing(lbARCode) Then
                If Not IsDBNull(e.Row.DataItem("TSODTARNCode")) Then
                    lbARCode.Text = CStr(e.Row.DataItem("TSODTARNCode"))
                    If Remark = True Then
                        lbARCode.ForeColor = System.Drawing.Color.Red
                    End If
                    e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Center
                End If
            End If
            lbARName = CType(e.Row.FindControl("lblARName"), Label)
            If Not IsNothing(lbARName) Then
                If Not IsDBNull(e.Row.DataItem("TSODCustomerName")) Then
                    lbARName.Text = CStr(e.Row.DataItem("TSODCustomerName"))
                    If Remark = True Then
                        lbARName.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End If
            lbInvoice = CType(e.Row.FindControl("lblInvoice"), Label)
            If Not IsNothing(lbInvoice) Then
                If Not IsDBNull(e.Row.DataItem("TSODInvoiceStatus")) Then
                    lbInvoice.Text = CStr(e.Row.DataItem("TSODInvoiceStatus"))
                    ' Invoice, delivery, confirm and approve statuses use the same rule: "1" shows
                    ' "Yes", and any other non-null value shows "No".
                    If lbInvoice.Text = "1" Then
                        lbInvoice.Text = "Yes"
                    Else
                        lbInvoice.Text = "No"
                    End If
                    If Remark = True Then
                        lbInvoice.ForeColor = System.Drawing.Color.Red
                    End If
                    e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Center
                End If
            End If
            lbDelivery = CType(e.Row.FindControl("lblDelivery"), Label)
            If Not IsNothing(lbDelivery) Then
                If Not IsDBNull(e.Row.DataItem("TSODDeliveryStatus")) Then
                    lbDelivery.Text = CStr(e.Row.DataItem("TSODDeliveryStatus"))
                    If lbDelivery.Text = "1" Then
                        lbDelivery.Text = "Yes"
                    Else
                        lbDelivery.Text = "No"
                    End If
                    If Remark = True Then
                        lbDelivery.ForeColor = System.Drawing.Color.Red
                    End If
                    e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Center
                End If
            End If
            lbConfirm = CType(e.Row.FindControl("lblConfirm"), Label)
            If Not IsNothing(lbConfirm) Then
                If Not IsDBNull(e.Row.DataItem("TSODConfirmStatus")) Then
                    lbConfirm.Text = CStr(e.Row.DataItem("TSODConfirmStatus"))
                    If lbConfirm.Text = "1" Then
                        lbConfirm.Text = "Yes"
                    Else
                        lbConfirm.Text = "No"
                    End If
                    If Remark = True Then
                        lbConfirm.ForeColor = System.Drawing.Color.Red
                    End If
                    e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Center
                End If
            End If
            lbApprove = CType(e.Row.FindControl("lblApprove"), Label)
            If Not IsNothing(lbApprove) Then
                If Not IsDBNull(e.Row.DataItem("TSODApproveStatus")) Then
                    lbApprove.Text = CStr(e.Row.DataItem("TSODApproveStatus"))
                    If lbApprove.Text = "1" Then
                        lbApprove.Text = "Yes"
                    Else
                        lbApprove.Text = "No"
                    End If
                    If Remark = True Then
                        lbApprove.ForeColor = System.Drawing.Color.Red
                    End If
                    e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Center
                End If
            End If
            lbLn = CType(e.Row.FindControl("lblLn"), Label)
            If Not IsNothing(lbLn) Then
                If Not IsDBNull(e.Row.DataItem("TSOBLn")) Then
                    lbLn.Text = CStr(e.Row.DataItem("TSOBLn"))
                End If
            End If
            lbDate = CType(e.Row.FindControl("lblDate"), Label)
            If Not IsNothing(lbDate) Then
                If Not IsDBNull(e.Row.DataItem("TSOBUseDate")) Then
                    lbDate.Text = CStr(e.Row.DataItem("TSOBUseDate"))
                End If
            End If
            lbAddress = CType(e.Row.FindControl("lblAddress"), Label)
            If Not IsNothing(lbAddress) Then
                If Not IsDBNull(e.Row.DataItem("TSODCusAddress")) Then
                    lbAddress.Text = CStr(e.Row.DataItem("TSODCusAddress"))
                End If
            End If


            lbDescription = CType(e.Row.FindControl("lblDescription"), Label)
            If Not IsNothing(lbDescription) Then
                If Not IsDBNull(e.Row.DataItem("TSODDescription")) Then
                    lbDescription.Text = CStr(e.Row.DataItem("TSODDescription"))
                End If
            End If
            lbTel = CType(e.Row.FindControl("lblTel"), Label)
            If Not IsNothing(lbTel) Then
                If Not IsDBNull(e.Row.DataItem("TSODContactNote")) Then
                    lbTel.Text = CStr(e.Row.DataItem("TSODContactNote"))
                End If
            End If
            lbGrandtotal = CType(e.Row.FindControl("lblGrandTotal"), Label)

            If Not IsNothing(lbGrandtotal) Then
                If Not IsDBNull(e.Row.DataItem("TSODGrandTotal")) Then
                    ' The grand total uses the same two-decimal formatting as the price.
                    lbGrandtotal.Text = FormatNumber(e.Row.DataItem("TSODGrandTotal"), 2)
                End If
            End If
            lbAmount = CType(e.Row.FindControl("lblAmount"), Label)
            If Not IsNothing(lbAmount) Then
                ' Issues one database query per data row, formatted with no decimals. If
                ' TSOBTSODNo was null, the label keeps its template text, and that text is what
                ' gets counted.
                lbAmount.Text = FormatNumber(CountProduct(lbNo.Text), 0)
            End If


        End If
    End Sub
    ''' <summary>
    ''' Hides ttDetail, sets the confirm flag, then transfers to this page with the original query
    ''' string so it reloads with the same order and product. Server.Transfer ends processing of the
    ''' current page, so nothing after it runs.
    ''' </summary>
    Protected Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Registers an empty startup script under this page's UniqueID key.
        ScriptManager.RegisterStartupScript(Me, GetType(Page), Me.UniqueID, "", True)
        ttDetail.Visible = False
        UpdateConfirm()
        Dim qStr As String = Request.Url.Query
        Server.Transfer("SODetail.aspx" & qStr)
    End Sub
    ''' <summary>
    ''' Cancels the order, then queues the iCancel and iRow cookies next to MulDate, which
    ''' UpdateCancelStatus has already added. All three go out with the response of the transferred
    ''' page.
    ''' </summary>
    Protected Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        ScriptManager.RegisterStartupScript(Me, GetType(Page), Me.UniqueID, "", True)
        ttDetail.Visible = False
        UpdateCancelStatus()
        Dim cookie As New HttpCookie("iCancel")
        ' The integer 1 is converted implicitly to the string "1".
        cookie.Value = 1
        Response.Cookies.Add(cookie)

        Dim cookie2 As New HttpCookie("iRow")
        ' Copies the IndexRow query value unchanged; if it is missing, the cookie is sent with no
        ' value.
        cookie2.Value = Request.QueryString("IndexRow")
        Response.Cookies.Add(cookie2)

        Dim qStr As String = Request.Url.Query
        Server.Transfer("SODetail.aspx" & qStr)
    End Sub
    ''' <summary>
    ''' Sets the approve flag for the order, then reloads through the same transfer as the confirm
    ''' and cancel buttons.
    ''' </summary>
    Protected Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        ScriptManager.RegisterStartupScript(Me, GetType(Page), Me.UniqueID, "", True)
        ttDetail.Visible = False
        UpdateApprove()
        Dim qStr As String = Request.Url.Query
        Server.Transfer("SODetail.aspx" & qStr)
    End Sub
    Protected Sub GV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GV.SelectedIndexChanged
    End Sub
    Protected Sub DropDownList1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownList1.SelectedIndexChanged

    End Sub
End Class
