<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Countlog.aspx.cs" Inherits="admin_Countlog" %>

<%@ Register Assembly="eWorld.UI" Namespace="eWorld.UI" TagPrefix="ew" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>充值记录</title>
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
        <h1>充值记录</h1>
        <table>
            <tr>
                <td>管理员：<asp:DropDownList ID="DropDownList1" runat="server"></asp:DropDownList></td>
                <td>从：<ew:CalendarPopup ID="txtDate1" runat="server" /></td>
                <td>到：<ew:CalendarPopup ID="txtDate2" runat="server" /></td>
                <td><asp:Button ID="Button3" runat="server" Text="查询" onclick="Button3_Click" /></td>
            </tr>
        </table>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False" AllowPaging="True"
            onpageindexchanging="GridView1_PageIndexChanging" onrowcommand="GridView1_RowCommand">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:BoundField DataField="username" HeaderText="帐户" />
                <asp:BoundField DataField="indate" HeaderText="充值时间" />
                <asp:BoundField DataField="manager" HeaderText="管理员" />
                <asp:BoundField DataField="count" HeaderText="金额" />
                <asp:TemplateField HeaderText="删除">
                    <ItemTemplate>
                        <asp:ImageButton ID="Del" runat="server" CommandName="DelCmd" CommandArgument='<%# Eval("id") %>' ImageUrl="../images/shan.bmp" />
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:Button ID="Button2" runat="server" Text="返回管理主画面" onclick="Button2_Click" />
    </div>
    </form>
</body>
</html>
