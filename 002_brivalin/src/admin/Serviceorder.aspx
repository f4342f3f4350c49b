<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Serviceorder.aspx.cs" Inherits="admin_Serviceorder" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>服务订单</title>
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
        <h1>服务订单</h1>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="编号" />
                <asp:HyperLinkField DataTextField="user_name" HeaderText="帐户" DataNavigateUrlFields="user_name" DataNavigateUrlFormatString="Serviceuserorder.aspx?pppoename={0}" />
                <asp:BoundField DataField="user_rate" HeaderText="带宽" />
                <asp:BoundField DataField="user_begindate" HeaderText="开始时间" />
                <asp:BoundField DataField="user_enddate" HeaderText="截止时间" />
                <asp:BoundField DataField="order_manager" HeaderText="管理员" />
                <asp:HyperLinkField Text="编辑" HeaderText="操作" DataNavigateUrlFields="id" DataNavigateUrlFormatString="Serviceorderedit.aspx?id={0}" />
            </Columns>
        </asp:GridView>
        <a href="manager.aspx">返回管理主画面</a>
    </div>
    </form>
</body>
</html>
