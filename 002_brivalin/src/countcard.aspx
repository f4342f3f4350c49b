<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="countcard.aspx.cs" Inherits="countcard" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>充值卡充值</title>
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
        <h1>充值卡充值</h1>
        <table>
            <tr>
                <td align="right">充值卡号：</td>
                <td align="left"><asp:TextBox ID="TextBox1" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">卡密码：</td>
                <td align="left"><asp:TextBox ID="TextBox2" runat="server" TextMode="Password"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">验证码：</td>
                <td align="left"><asp:TextBox ID="TextBox3" runat="server" Width="60px"></asp:TextBox>
                    <asp:Image ID="Image1" runat="server" ImageUrl="checkcode.aspx" /></td>
            </tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="充值" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
