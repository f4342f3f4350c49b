<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Useredit.aspx.cs" Inherits="admin_Useredit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>用户编辑</title>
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
        <h1>用户编辑</h1>
        <table>
            <tr><td align="right">姓名：</td><td align="left"><asp:TextBox ID="TextBox1" runat="server"></asp:TextBox></td></tr>
            <tr><td align="right">单位/地址：</td><td align="left"><asp:TextBox ID="TextBox2" runat="server"></asp:TextBox></td></tr>
            <tr><td align="right">证件号码：</td><td align="left"><asp:TextBox ID="TextBox3" runat="server"></asp:TextBox></td></tr>
            <tr><td align="right">电话：</td><td align="left"><asp:TextBox ID="TextBox4" runat="server"></asp:TextBox></td></tr>
            <tr><td align="right">年龄：</td><td align="left"><asp:TextBox ID="TextBox5" runat="server"></asp:TextBox></td></tr>
            <tr><td align="right">性别：</td><td align="left"><asp:DropDownList ID="DropDownList1" runat="server">
                    <asp:ListItem>男</asp:ListItem>
                    <asp:ListItem>女</asp:ListItem>
                </asp:DropDownList></td></tr>
            <tr><td align="right">管理员：</td><td align="left"><asp:DropDownList ID="DropDownList2" runat="server"></asp:DropDownList></td></tr>
            <tr><td align="right">帐户：</td><td align="left"><asp:TextBox ID="TextBox6" runat="server"></asp:TextBox>
                原帐户：<asp:Label ID="oldname" runat="server"></asp:Label></td></tr>
            <tr><td align="right">密码：</td><td align="left"><asp:TextBox ID="TextBox7" runat="server"></asp:TextBox></td></tr>
            <tr><td align="right">备注：</td><td align="left"><asp:TextBox ID="TextBox8" runat="server"></asp:TextBox></td></tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="确认修改" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回用户管理" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
