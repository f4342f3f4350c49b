<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="afterorder.aspx.cs" Inherits="admin_afterorder" %>

<%@ Register Assembly="eWorld.UI" Namespace="eWorld.UI" TagPrefix="ew" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>ADSL服务订单</title>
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
        <h1>
            服务订单(后)</h1>
        &nbsp;&nbsp;
        <asp:Label ID="Label1" runat="server" Font-Size="Large" Text="服务订单配置"></asp:Label><br />
        <asp:GridView ID="GridView1" runat="server" 
            AutoGenerateColumns="False" BackColor="#DAC25E" Width="713px" 
            AllowPaging="True" onpageindexchanging="GridView1_PageIndexChanging" 
            onrowcommand="GridView1_RowCommand">
            <Columns>
                <asp:BoundField DataField="id" HeaderText="订单编号" />
                <asp:BoundField DataField="order_name" HeaderText="用户姓名" />
                <asp:BoundField DataField="order_service_day" HeaderText="剩余天数" />
                <asp:BoundField DataField="order_count" HeaderText="支付金额" />
                <asp:BoundField DataField="order_rate" HeaderText="带宽" />
                <asp:BoundField DataField="order_create_time" HeaderText="下单时间" />
                <asp:BoundField DataField="order_expire" HeaderText="截止日期" />
                <asp:TemplateField HeaderText="操作">
                    <ItemTemplate>
                        <asp:HyperLink ID="Edit" runat="server" Text="编辑" NavigateUrl='<%# "afterorderedit.aspx?id=" + Eval("id") %>' />
                    </ItemTemplate>
                    <FooterTemplate>
                        <ew:NavigationPane ID="NavigationPane1" runat="server" CenterPosition="Manual" 
                            Height="30px" Width="574px">
                            <ew:NavigationGroup Expanded="False" Text="">
                                <Items>
                                    <ew:NavigationLink Text="激活" 
                                        NavigateUrl="activation.aspx?id=$order_name,phone=$order_phoneid" 
                                        Target="_blank"></ew:NavigationLink>
                                </Items>
                            </ew:NavigationGroup>
                        </ew:NavigationPane>
                    </FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="删除">
                    <ItemTemplate>
                        <asp:ImageButton ID="Del" runat="server" CommandName="DelCmd" CommandArgument='<%# Eval("id") %>' ImageUrl="../images/shan.bmp" />
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
            <PagerTemplate>
                <asp:LinkButton ID="lbPrev" runat="server" CommandName="Page" CommandArgument="Prev">上一页</asp:LinkButton>
                <asp:LinkButton ID="lbNext" runat="server" CommandName="Page" CommandArgument="Next">下一页</asp:LinkButton>
                <asp:TextBox ID="txtGoPage" runat="server" Width="30px"></asp:TextBox>
                <asp:Button ID="btnGoPage" runat="server" Text="跳转" OnClick="Turn_Click" />
            </PagerTemplate>
            <HeaderStyle Height="30px" />
        </asp:GridView>
        <asp:Label ID="Label2" runat="server" Font-Size="Larger" 
            Text="订单中心 谢谢你的使用！"></asp:Label>
        <br />
        <asp:Button ID="Button1" runat="server" Text="返回管理主画面" 
            onclick="Button1_Click" />
    </div>
    </form>
</body>
</html>
