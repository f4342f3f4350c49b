<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Product.aspx.cs" Inherits="admin_Product" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>产品管理</title>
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
        <h1>产品管理</h1>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False" onrowcommand="GridView1_RowCommand">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:BoundField DataField="product_name" HeaderText="产品名称" />
                <asp:BoundField DataField="product_rate" HeaderText="带宽" />
                <asp:BoundField DataField="product_time" HeaderText="服务天数" />
                <asp:BoundField DataField="product_count" HeaderText="金额" />
                <asp:TemplateField HeaderText="删除">
                    <ItemTemplate>
                        <asp:ImageButton ID="Del" runat="server" CommandName="DelCmd" CommandArgument='<%# Eval("id") %>' ImageUrl="../images/shan.bmp" />
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:Button ID="Button1" runat="server" Text="发布产品" onclick="Button1_Click" />
        &nbsp;<asp:Button ID="Button2" runat="server" Text="返回管理主画面" onclick="Button2_Click" />
    </div>
    </form>
</body>
</html>
