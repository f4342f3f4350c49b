<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Serviceorderedit.aspx.cs" Inherits="admin_Serviceorderedit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>服务订单编辑</title>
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
        <h1>服务订单编辑</h1>
        <table>
            <tr>
                <td align="right">帐户：</td>
                <td align="left"><asp:TextBox ID="TextBox1" runat="server" ReadOnly="true"></asp:TextBox>
                    <asp:Button ID="Button3" runat="server" Text="转为后选订单(停机保号)" onclick="Button3_Click" /></td>
            </tr>
            <tr>
                <td align="right">开始时间：</td>
                <td align="left"><asp:TextBox ID="TextBox2" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">截止时间：</td>
                <td align="left"><asp:TextBox ID="TextBox5" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">带宽：</td>
                <td align="left"><asp:DropDownList ID="DropDownList1" runat="server"></asp:DropDownList></td>
            </tr>
            <tr>
                <td align="right">绑定IP：</td>
                <td align="left"><asp:DropDownList ID="DropDownList4" runat="server" AutoPostBack="True" onselectedindexchanged="DropDownList4_SelectedIndexChanged">
                        <asp:ListItem Value="1">是</asp:ListItem>
                        <asp:ListItem Value="0">否</asp:ListItem>
                    </asp:DropDownList>
                    <asp:TextBox ID="ipaddress" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">绑定MAC：</td>
                <td align="left"><asp:DropDownList ID="DropDownList2" runat="server" AutoPostBack="True" onselectedindexchanged="DropDownList2_SelectedIndexChanged">
                        <asp:ListItem Value="1">是</asp:ListItem>
                        <asp:ListItem Value="0">否</asp:ListItem>
                    </asp:DropDownList>
                    <asp:TextBox ID="TextBox6" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">绑定端口：</td>
                <td align="left"><asp:DropDownList ID="DropDownList3" runat="server" AutoPostBack="True" onselectedindexchanged="DropDownList3_SelectedIndexChanged">
                        <asp:ListItem Value="1">是</asp:ListItem>
                        <asp:ListItem Value="0">否</asp:ListItem>
                    </asp:DropDownList>
                    <asp:TextBox ID="TextBox7" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">虚拟路由：</td>
                <td align="left"><asp:DropDownList ID="DropDownList5" runat="server">
                        <asp:ListItem Value="0">否</asp:ListItem>
                        <asp:ListItem Value="1">是</asp:ListItem>
                    </asp:DropDownList></td>
            </tr>
            <tr>
                <td align="right">管理员：</td>
                <td align="left"><asp:Label ID="Label1" runat="server"></asp:Label></td>
            </tr>
            <tr>
                <td align="right">金额：</td>
                <td align="left"><asp:Label ID="Label2" runat="server"></asp:Label></td>
            </tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="确认修改" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回服务订单" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
