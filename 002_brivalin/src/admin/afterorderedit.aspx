<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="afterorderedit.aspx.cs" Inherits="admin_afterorderedit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>后选订单编辑</title>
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
        <h1>后选订单编辑</h1>
        <table>
            <tr><td align="right">帐户：</td><td align="left"><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
            <tr><td align="right">截止日期：</td><td align="left"><asp:TextBox ID="TextBox2" runat="server"></asp:TextBox></td></tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="确认修改" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回后选订单" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
