<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="nasadd.aspx.cs" Inherits="admin_nasadd" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>添加NAS</title>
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
        <h1>添加NAS</h1>
        <table>
            <tr><td align="right">NAS地址：</td><td align="left"><asp:TextBox ID="TextBox1" runat="server"></asp:TextBox></td></tr>
            <tr><td align="right">位置：</td><td align="left"><asp:TextBox ID="TextBox2" runat="server"></asp:TextBox></td></tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="添加NAS" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回NAS管理" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
