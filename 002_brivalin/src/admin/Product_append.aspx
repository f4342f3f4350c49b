<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Product_append.aspx.cs" Inherits="admin_Product_append" ValidateRequest="false" %>

<%@ Register Assembly="FreeTextBox" Namespace="FreeTextBoxControls" TagPrefix="FTB" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>发布产品</title>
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
        <h1>发布产品</h1>
        <asp:Image ID="Image1" runat="server" ImageUrl="../images/explain.gif" />
        <table>
            <tr>
                <td align="right">产品名称：</td>
                <td align="left"><asp:TextBox ID="TextBox1" runat="server"></asp:TextBox> 2-45位</td>
            </tr>
            <tr>
                <td align="right">服务天数：</td>
                <td align="left"><asp:TextBox ID="TextBox2" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">带宽：</td>
                <td align="left"><asp:DropDownList ID="DropDownList1" runat="server"></asp:DropDownList></td>
            </tr>
            <tr>
                <td align="right">金额：</td>
                <td align="left"><asp:TextBox ID="TextBox4" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">图片：</td>
                <td align="left"><asp:TextBox ID="TextBox5" runat="server"></asp:TextBox></td>
            </tr>
            <tr>
                <td align="right">产品介绍：</td>
                <td align="left"><FTB:FreeTextBox ID="FreeTextBox1" runat="server"></FTB:FreeTextBox></td>
            </tr>
            <tr>
                <td colspan="2">
                    <asp:Button ID="Button1" runat="server" Text="发布产品" onclick="Button1_Click" />
                    &nbsp;<asp:Button ID="Button2" runat="server" Text="返回产品管理" onclick="Button2_Click" />
                </td>
            </tr>
        </table>
    </div>
    </form>
</body>
</html>
