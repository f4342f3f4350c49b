<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Usermanager.aspx.cs" Inherits="admin_Usermanager" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>用户管理</title>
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
        <h1>用户管理</h1>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:BoundField DataField="user_name" HeaderText="姓名" />
                <asp:BoundField DataField="user_pppoed" HeaderText="帐户" />
                <asp:BoundField DataField="user_telephone" HeaderText="电话" />
                <asp:BoundField DataField="user_count" HeaderText="余额" />
                <asp:BoundField DataField="user_manger" HeaderText="管理员" />
                <asp:HyperLinkField Text="编辑" HeaderText="操作" DataNavigateUrlFields="id" DataNavigateUrlFormatString="Useredit.aspx?id={0}" />
            </Columns>
        </asp:GridView>
        <a href="manager.aspx">返回管理主画面</a>
    </div>
    </form>
</body>
</html>
