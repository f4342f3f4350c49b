<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="chongzhimanger.aspx.cs" Inherits="admin_chongzhimanger" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>充值卡管理</title>
    <style type="text/css">
        h1 {
                background: orange;
                text-align: center;
            }
    </style>
</head>
<body>
    <form id="form1" runat="server">
    <div align="center">
        <h1>充值卡管理</h1>
        <asp:Label ID="Label1" runat="server" Text="充值卡一览"></asp:Label>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="card_number" HeaderText="卡号" />
                <asp:BoundField DataField="card_pass" HeaderText="密码" />
                <asp:BoundField DataField="card_count" HeaderText="金额" />
                <asp:BoundField DataField="card_enddate" HeaderText="有效期" />
                <asp:BoundField DataField="card_stat" HeaderText="状态" />
                <asp:BoundField DataField="card_user" HeaderText="使用者" />
                <asp:BoundField DataField="card_usedate" HeaderText="使用时间" />
            </Columns>
        </asp:GridView>
        <asp:Button ID="Button1" runat="server" Text="返回管理主画面" onclick="Button1_Click" />
    </div>
    </form>
</body>
</html>
