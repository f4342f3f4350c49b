<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Adminappend.aspx.cs" Inherits="admin_Adminappend" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>管理员添加</title>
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
        <h1>添加新普通管理员</h1>
        <table class="style2">
            <tr>
                <td align="right" class="style4">
                    管理员名：</td>
                <td class="style3" align="left">
                    <asp:TextBox ID="TextBox1" runat="server" Width="161px"></asp:TextBox>
                    1-20位</td>
            </tr>
            <tr>
                <td align="right" class="style4">
                    管理员密码：</td>
                <td class="style3" align="left">
                    <asp:TextBox ID="TextBox2" runat="server" Width="160px"></asp:TextBox>
                    1-20位</td>
            </tr>
            <tr>
                <td align="right" class="style4">
                    用户等级：
                </td>
                <td align="left" class="style3">
                    <asp:DropDownList ID="DropDownList1" runat="server">
                        <asp:ListItem Value="1">管理员</asp:ListItem>
                        <asp:ListItem Value="2">普通用户</asp:ListItem>
                    </asp:DropDownList>
                </td>
            </tr>
            <tr>
                <td class="style1" colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="添加用户" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回管理员管理界面" 
                        onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
