<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="regnet.aspx.cs" Inherits="regnet" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>用户注册</title>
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
        <h1>宽带用户注册</h1>
        <table>
            <tr>
                <td align="right">申请帐号：</td>
                <td align="left"><asp:TextBox ID="user_pppoed" runat="server"></asp:TextBox>
                    <asp:Button ID="Button2" runat="server" Text="检查帐号" onclick="Button2_Click" /></td>
            </tr>
            <tr>
                <td align="right">密码：</td>
                <td align="left"><asp:TextBox ID="user_password" runat="server" TextMode="Password"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">确认密码：</td>
                <td align="left"><asp:TextBox ID="user_password1" runat="server" TextMode="Password"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">姓名：</td>
                <td align="left"><asp:TextBox ID="user_name" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">单位：</td>
                <td align="left"><asp:TextBox ID="user_department" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">地址：</td>
                <td align="left"><asp:TextBox ID="user_address" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">电话：</td>
                <td align="left"><asp:TextBox ID="user_telephone" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">年龄：</td>
                <td align="left"><asp:TextBox ID="user_age" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">性别：</td>
                <td align="left">
                    <asp:DropDownList ID="user_sex" runat="server">
                        <asp:ListItem>男</asp:ListItem>
                        <asp:ListItem>女</asp:ListItem>
                    </asp:DropDownList>
                </td>
            </tr>
            <tr>
                <td colspan="2"><asp:Button ID="Button1" runat="server" Text="注册" onclick="Button1_Click" /></td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
