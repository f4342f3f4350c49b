<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="userinfor.aspx.cs" Inherits="userinfor" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>在线用户信息</title>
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
        <h1>在线用户信息</h1>
        <table>
            <tr><td align="right">IP地址：</td><td align="left"><asp:Label ID="userip" runat="server"></asp:Label></td></tr>
            <tr><td align="right">宽带帐号：</td><td align="left"><asp:Label ID="username" runat="server"></asp:Label></td></tr>
            <tr><td align="right">宽带密码：</td><td align="left"><asp:Label ID="userpass" runat="server"></asp:Label></td></tr>
        </table>
    </div>
    </form>
</body>
</html>
