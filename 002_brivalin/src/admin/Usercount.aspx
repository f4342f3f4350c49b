<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Usercount.aspx.cs" Inherits="admin_Usercount" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>用户充值</title>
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
        <h1>用户充值</h1>
        <table>
            <tr>
                <td align="right">帐户：</td>
                <td align="left"><asp:TextBox ID="TextBox6" runat="server"></asp:TextBox>
                    <asp:Button ID="Button3" runat="server" Text="查找" onclick="Button3_Click" /></td>
            </tr>
            <tr>
                <td colspan="2">
                    <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False">
                        <Columns>
                            <asp:BoundField DataField="user_pppoed" HeaderText="帐户" />
                            <asp:BoundField DataField="user_name" HeaderText="姓名" />
                            <asp:BoundField DataField="user_count" HeaderText="余额" />
                        </Columns>
                    </asp:GridView>
                </td>
            </tr>
            <tr>
                <td align="right">充值金额：</td>
                <td align="left"><asp:TextBox ID="TextBox8" runat="server"></asp:TextBox>
                    <asp:Label ID="Label1" runat="server" Text="元"></asp:Label></td>
            </tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="充值" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回管理主画面" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
