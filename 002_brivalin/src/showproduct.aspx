<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="showproduct.aspx.cs" Inherits="showproduct" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>产品详情</title>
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
        <h1>产品详情</h1>
        <table>
            <tr><td align="right">名称：</td><td align="left"><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
            <tr><td align="right">时长：</td><td align="left"><asp:Label ID="Label2" runat="server"></asp:Label> 天</td></tr>
            <tr><td align="right">价格：</td><td align="left"><asp:Label ID="Label1" runat="server"></asp:Label> 元</td></tr>
            <tr><td align="right">带宽：</td><td align="left"><asp:Label ID="Label5" runat="server"></asp:Label></td></tr>
            <tr><td align="right">介绍：</td><td align="left"><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="订购" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
