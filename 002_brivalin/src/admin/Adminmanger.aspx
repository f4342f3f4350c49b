<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Adminmanger.aspx.cs" Inherits="admin_Adminmanger" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>管理员管理</title>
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
        <h1>管理员管理</h1>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:BoundField DataField="user_name" HeaderText="管理员名" />
                <asp:BoundField DataField="user_level" HeaderText="等级" />
            </Columns>
        </asp:GridView>
        <a href="Adminappend.aspx">添加管理员</a> <a href="manager.aspx">返回管理主画面</a>
    </div>
    </form>
</body>
</html>
