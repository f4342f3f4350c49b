<%@ Control Language="C#" AutoEventWireup="true" CodeBehind="loginuser.ascx.cs" Inherits="loginuser" %>
<table>
    <tr>
        <td align="right">帐号：</td>
        <td align="left"><asp:TextBox ID="username" runat="server"></asp:TextBox></td>
    </tr>
    <tr>
        <td align="right">密码：</td>
        <td align="left"><asp:TextBox ID="password" runat="server" TextMode="Password"></asp:TextBox></td>
    </tr>
    <tr>
        <td align="right">验证码：</td>
        <td align="left"><asp:TextBox ID="checkcode" runat="server" Width="60px"></asp:TextBox></td>
    </tr>
    <tr>
        <td colspan="2">
            <asp:Button ID="Button1" runat="server" Text="登录" onclick="Button1_Click1" />
            &nbsp;<asp:Button ID="Button2" runat="server" Text="退出" onclick="Button2_Click1" />
        </td>
    </tr>
</table>
