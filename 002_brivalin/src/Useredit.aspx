<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Useredit.aspx.cs" Inherits="Useredit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>修改密码</title>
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
        <h1>修改宽带密码</h1>
        <table>
            <tr>
                <td align="right">宽带帐号：</td>
                <td align="left"><asp:Label ID="Label1" runat="server"></asp:Label></td>
            </tr>
            <tr>
                <td align="right">新密码：</td>
                <td align="left"><asp:TextBox ID="TextBox1" runat="server" TextMode="Password"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">确认密码：</td>
                <td align="left"><asp:TextBox ID="TextBox2" runat="server" TextMode="Password"></asp:TextBox></td>
            </tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button2" runat="server" Text="修改" onclick="Button2_Click" />
                    &nbsp;<asp:Button ID="Button3" runat="server" Text="返回" onclick="Button3_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
