<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="adslpool.aspx.cs" Inherits="admin_adslpool" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>地址池管理</title>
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
        <h1>地址池管理</h1>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False" onrowcommand="GridView1_RowCommand">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:BoundField DataField="daikuan" HeaderText="带宽号" />
                <asp:BoundField DataField="pool" HeaderText="地址池名" />
                <asp:BoundField DataField="ratedown" HeaderText="备注" />
                <asp:HyperLinkField Text="编辑" HeaderText="编辑" DataNavigateUrlFields="id" DataNavigateUrlFormatString="adslpooledit.aspx?id={0}" />
                <asp:TemplateField HeaderText="删除">
                    <ItemTemplate>
                        <asp:ImageButton ID="Del" runat="server" CommandName="DelCmd" CommandArgument='<%# Eval("id") %>' ImageUrl="../images/shan.bmp" />
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:Button ID="Button1" runat="server" Text="添加地址池" onclick="Button1_Click" />
        &nbsp;<asp:Button ID="Button2" runat="server" Text="返回管理主画面" onclick="Button2_Click" />
    </div>
    </form>
</body>
</html>
