<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="adslpooledit.aspx.cs" Inherits="admin_adslpooledit" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>ADSL地址池编辑</title>
    <style type="text/css">
            h1 
            {
                background: orange;
                text-align: center;
                height: 32px;
            }
    </style>
</head>
<body>
    <form id="form1" runat="server">
    <div align="center">
        <h1>修改地址池配置</h1>
        <table class="style2">
            <tr>
                <td class="style1">
                    带宽号：</td>
                <td class="style3" align="left">
                    <asp:TextBox ID="TextBox1" runat="server" Width="405px"></asp:TextBox>
                </td>
            </tr>
            <tr>
                <td class="style1">
                    地址池名：</td>
                <td class="style3" align="left">
                    <asp:TextBox ID="TextBox2" runat="server" Width="405px"></asp:TextBox>
                </td>
            </tr>
            <tr>
                <td class="style1">
                    备注:</td>
                <td class="style3" align="left">
                    <asp:TextBox ID="TextBox3" runat="server" Width="405px"></asp:TextBox>
                </td>
            </tr>
            <tr>
                <td class="style1" colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="确认修改地址池" 
                        onclick="Button1_Click" OnClientClick="return confirm('你真的要修改该地址池么?')"/>
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回管理界面" 
                        onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
