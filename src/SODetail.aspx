<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="SODetail.aspx.vb" Inherits="VS4WebApp.SODetail" %>
<!DOCTYPE html>
<html>
<head>
    <title>Sale order lines</title>
</head>
<body>
    <form id="form1" runat="server">
        <div id="ttDetail" runat="server" style="display:none">
            <asp:HiddenField ID="HDSoNo" runat="server" />
            <asp:TextBox ID="TextBox3" runat="server" ReadOnly="true" Text="SO No" />
            <asp:HyperLink ID="lSaleNo" runat="server" /><br />
            <asp:TextBox ID="TextBox4" runat="server" ReadOnly="true" Text="Product Code" />
            <asp:TextBox ID="tPdtCode" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox5" runat="server" ReadOnly="true" Text="Product Name" />
            <asp:TextBox ID="tPdtName" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox6" runat="server" ReadOnly="true" Text="Price" />
            <asp:TextBox ID="tPrice" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox1" runat="server" ReadOnly="true" Text="Amount" />
            <asp:TextBox ID="tAmount" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox2" runat="server" ReadOnly="true" Text="Grand Total" />
            <asp:TextBox ID="tGrandTotal" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox7" runat="server" ReadOnly="true" Text="AR Code" />
            <asp:TextBox ID="tARCode" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox8" runat="server" ReadOnly="true" Text="AR Name" />
            <asp:TextBox ID="tARName" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox12" runat="server" ReadOnly="true" Text="Date" />
            <asp:TextBox ID="tDate" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox11" runat="server" ReadOnly="true" Text="Address" />
            <asp:TextBox ID="tAddress" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox10" runat="server" ReadOnly="true" Text="Phone" />
            <asp:TextBox ID="tPhone" runat="server" ReadOnly="true" /><br />
            <asp:TextBox ID="TextBox9" runat="server" ReadOnly="true" Text="Description" />
            <asp:TextBox ID="tDescription" runat="server" ReadOnly="true" /><br />
            Delivery <asp:Label ID="lDelivery" runat="server" />
            Cancel <asp:Label ID="lCancel" runat="server" />
            Confirm <asp:Label ID="lConfirm" runat="server" />
            Approve <asp:Label ID="lAppove" runat="server" /><br />
            <asp:Button ID="Button3" runat="server" Text="Close" OnClientClick="document.getElementById('ttDetail').style.display='none'; return false;" />
            <asp:Button ID="Button2" runat="server" Text="Confirm" />
            <asp:Button ID="Button6" runat="server" Text="Cancel" />
            <asp:Button ID="Button7" runat="server" Text="Approve" />
        </div>
        <asp:DropDownList ID="DropDownList1" runat="server" />
        <asp:GridView ID="GV" runat="server" AutoGenerateColumns="false">
            <RowStyle BackColor="#FFFFFF" />
            <AlternatingRowStyle BackColor="#F0F0F0" />
            <Columns>
                <asp:TemplateField HeaderText="SO No"><ItemTemplate>
                    <asp:Label ID="lblNo" runat="server" />
                    <span style="display:none">
                        <asp:Label ID="lblLn" runat="server" /><asp:Label ID="lblDate" runat="server" />
                        <asp:Label ID="lblAddress" runat="server" /><asp:Label ID="lblDescription" runat="server" />
                        <asp:Label ID="lblTel" runat="server" /><asp:Label ID="lblGrandTotal" runat="server" />
                        <asp:Label ID="lblAmount" runat="server" />
                    </span>
                </ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Price"><ItemTemplate><asp:Label ID="lblPrice" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="AR Code"><ItemTemplate><asp:Label ID="lblARCode" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="AR Name"><ItemTemplate><asp:Label ID="lblARName" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Invoice"><ItemTemplate><asp:Label ID="lblInvoice" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Delivery"><ItemTemplate><asp:Label ID="lblDelivery" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Confirm"><ItemTemplate><asp:Label ID="lblConfirm" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Approve"><ItemTemplate><asp:Label ID="lblApprove" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Cancel"><ItemTemplate><asp:Label ID="lblCancel" runat="server" /></ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:GridView ID="GridView1" runat="server" Visible="false" />
        <script type="text/javascript">
            // Clicking a row of GV fills the detail panel and HDSoNo from that row's labels and shows the panel.
            (function () {
                var fields = { tPrice: 'lblPrice', tAmount: 'lblAmount', tGrandTotal: 'lblGrandTotal', tARCode: 'lblARCode',
                    tARName: 'lblARName', tDate: 'lblDate', tAddress: 'lblAddress', tPhone: 'lblTel', tDescription: 'lblDescription',
                    lDelivery: 'lblDelivery', lCancel: 'lblCancel', lConfirm: 'lblConfirm', lAppove: 'lblApprove', HDSoNo: 'lblNo' };
                var grid = document.getElementById('GV');
                for (var i = 1; grid && i < grid.rows.length; i++) {
                    grid.rows[i].onclick = function () {
                        for (var id in fields) {
                            var text = this.querySelector('[id*="_' + fields[id] + '"]').textContent;
                            var box = document.getElementById(id);
                            if ('value' in box) box.value = text; else box.textContent = text;
                        }
                        document.getElementById('ttDetail').style.display = '';
                    };
                }
            })();
        </script>
    </form>
</body>
</html>
