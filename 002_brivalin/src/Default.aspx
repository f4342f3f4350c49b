<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Default.aspx.cs" Inherits="Default" %>

<%@ Register Src="loginuser.ascx" TagName="loginuser" TagPrefix="uc1" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>用户登录</title>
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
        <h1>宽带用户登录</h1>
        <table>
            <tr>
                <td align="right">宽带帐号：</td>
                <td align="left"><asp:TextBox ID="username" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">宽带密码：</td>
                <td align="left"><asp:TextBox ID="password" runat="server" TextMode="Password"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">验证码：</td>
                <td align="left"><asp:TextBox ID="TextBox3" runat="server" Width="60px"></asp:TextBox>
                    <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="checkcode.aspx" /></td>
            </tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="登录" onclick="Button1_Click2" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="关闭" onclick="Button2_Click" />
                </td>
            </tr>
            <tr>
                <td colspan="2"><a href="regnet.aspx">注册新用户</a> &nbsp; <a href="main.aspx">产品订购</a></td>
            </tr>
        </table>
        <uc1:loginuser ID="loginuser1" runat="server" />
    </div>
    </form>
</body>
</html>
