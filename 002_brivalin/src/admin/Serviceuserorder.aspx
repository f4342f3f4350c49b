<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Serviceuserorder.aspx.cs" Inherits="admin_Serviceuserorder" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>用户服务订单</title>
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
        <h1>用户服务订单</h1>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False" onrowcommand="GridView1_RowCommand">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:BoundField DataField="user_name" HeaderText="帐户" />
                <asp:BoundField DataField="user_rate" HeaderText="带宽" />
                <asp:BoundField DataField="user_begindate" HeaderText="开始时间" />
                <asp:BoundField DataField="user_enddate" HeaderText="截止时间" />
                <asp:TemplateField HeaderText="删除">
                    <ItemTemplate>
                        <asp:ImageButton ID="Del" runat="server" CommandName="DelCmd" CommandArgument='<%# Eval("id") %>' ImageUrl="../images/shan.bmp" />
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:Button ID="Button1" runat="server" Text="返回服务订单" onclick="Button1_Click" />
    </div>
    </form>
</body>
</html>
