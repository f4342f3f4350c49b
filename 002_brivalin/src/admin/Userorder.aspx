<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Userorder.aspx.cs" Inherits="admin_Userorder" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>用户订单</title>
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
        <h1>用户订单</h1>
        <asp:Label ID="Label1" runat="server" Text="用户订单一览"></asp:Label>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False" AllowPaging="True"
            onpageindexchanging="GridView1_PageIndexChanging" onrowcommand="GridView1_RowCommand">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:BoundField DataField="user_name" HeaderText="帐户" />
                <asp:BoundField DataField="begin_date" HeaderText="下单时间" />
                <asp:BoundField DataField="day" HeaderText="天数" />
                <asp:BoundField DataField="count" HeaderText="金额" />
                <asp:BoundField DataField="rate" HeaderText="带宽" />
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
