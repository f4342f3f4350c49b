<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="main.aspx.cs" Inherits="_Default" %>

<%@ Register Assembly="eWorld.UI" Namespace="eWorld.UI" TagPrefix="ew" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>ADSL产品订购</title>
    <style type="text/css">
    </style>
    <style type="text/css">
        h1 {
                background: orange;
                text-align: center;
            }
        </style>
</head>
<body>
    <form id="Form1" runat="server">
    <div align="center">
        <h1>
            产品订购</h1>
    <fieldset style="width: 690px">
        <legend>产品套餐一览</legend>
        <asp:DataList ID="DataList1" runat="server" BackColor="White" 
                BorderColor="#CCCCCC" BorderStyle="None" BorderWidth="1px" CellPadding="3" 
                GridLines="Both" RepeatColumns="3"  Width="536px">
                <AlternatingItemStyle BackColor="White" />
                <FooterStyle BackColor="White" ForeColor="#000066" />
                <ItemStyle ForeColor="#000066" />
                <HeaderStyle BackColor="#006699" Font-Bold="True" ForeColor="White" />
                <ItemTemplate>
                    <fieldset style="width:170px">
								  <legend>ADSL套餐</legend>
																	
								  
						<table>
                            <tr>
                                <td align="right">
                                    ID套餐编号：</td>
                                <td align="left">
                                    <%#DataBinder.Eval(Container.DataItem,"id")%>
                                </td>
                            </tr>
                            <tr>
                                <td align="right">
                                    名称：</td>
                                <td align="left">
                                    <a href="showproduct.aspx?id=<%#DataBinder.Eval(Container.DataItem,"id")%>"><%#DataBinder.Eval(Container.DataItem,"product_name")%></a>
                                </td>
                            </tr>
                            <tr>
                                <td align="right">
                                    时长：</td>
                                <td align="left">
                                    <%#DataBinder.Eval(Container.DataItem,"product_time")%>
                                    天</td>
                            </tr>
                            <tr>
                                <td align="right">
                                    价格：</td>
                                <td align="left">
                                    <%#DataBinder.Eval(Container.DataItem,"product_count")%>
                                    元</td>
                            </tr>
                            <tr>
                                <td align="right">
                                    带宽：</td>
                                <td align="left">
                                    <%#DataBinder.Eval(Container.DataItem,"product_rate")%>
                                </td>
                            </tr>
                        </table>
										
					</fieldset>
                    <br />
                </ItemTemplate>
            </asp:DataList>
        &nbsp;</fieldset>
    <br />
    
            <fieldset style="width: 689px">
                <legend>个人信息</legend>
                <asp:GridView ID="GridView3" runat="server" AutoGenerateColumns="False" 
                    BackColor="White" BorderColor="#CCCCCC" BorderStyle="None" BorderWidth="1px" 
                    CellPadding="3" GridLines="Horizontal" Width="683px">
                    <FooterStyle BackColor="White" ForeColor="#000066" />
                    <RowStyle ForeColor="#000066" />
                    <PagerStyle BackColor="White" ForeColor="#000066" HorizontalAlign="Left" />
                    <SelectedRowStyle BackColor="#669999" Font-Bold="True" ForeColor="White" />
                    <HeaderStyle BackColor="#006699" Font-Bold="True" ForeColor="White" />
                    <Columns>
                        <asp:BoundField DataField="user_pppoed" HeaderText="用户帐号" />
                        <asp:BoundField DataField="user_name" HeaderText="用户姓名" />
                        <asp:BoundField DataField="user_address" HeaderText="地址" />
                        <asp:BoundField DataField="user_telephone" HeaderText="联系电话" />
                        <asp:BoundField DataField="user_date" HeaderText="注册日期" />
                        <asp:BoundField DataField="user_count" HeaderText="用户金额" />
                        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="Useredit.aspx?id={0}" Text="修改密码" />
                    </Columns>
                </asp:GridView>
               <br /> 
            <asp:Image ID="Image1" runat="server" ImageUrl="~/images/explain.gif" />
            <a href="countcard.aspx">充值卡充值</a> <a href="userreport.aspx">用户日志</a>
                &nbsp;&nbsp;
                <br />
            </fieldset>
    <br />
        <fieldset style="width: 689px">
        <legend>订单</legend>
        <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="False" 
                BackColor="White" BorderColor="#CCCCCC" BorderStyle="None" BorderWidth="1px" 
                CellPadding="3" GridLines="Horizontal" Width="683px" 
                onselectedindexchanged="GridView1_SelectedIndexChanged" 
                onrowcommand="GridView1_RowCommand">
                <FooterStyle BackColor="White" ForeColor="#000066" />
                <RowStyle ForeColor="#000066" />
                <PagerStyle BackColor="White" ForeColor="#000066" HorizontalAlign="Left" />
                <SelectedRowStyle BackColor="#669999" Font-Bold="True" ForeColor="White" />
                <HeaderStyle BackColor="#006699" Font-Bold="True" ForeColor="White" />
                <Columns>
                    <asp:BoundField DataField="user_name" HeaderText="用户帐号" 
                        ReadOnly="True" />
                    <asp:BoundField DataField="begin_date" HeaderText="下单时间" ReadOnly="True" />
                    <asp:BoundField DataField="day" HeaderText="时长(天)" ReadOnly="True" />
                    <asp:BoundField DataField="count" HeaderText="价格" ReadOnly="True" />
                    <asp:BoundField DataField="rate" HeaderText="带宽" ReadOnly="True" />
                    <asp:TemplateField HeaderText="操作">
                        <ItemTemplate>
                            <asp:LinkButton CommandName="Goumai" CommandArgument='<%# DataBinder.Eval(Container.DataItem,"id")%>' ID="LinkButton1" runat="server" OnClientClick="return confirm('你确定要购买产品么,购买后订单将不可回复！');">确认购买</asp:LinkButton>
                            <ew:NavigationPane ID="NavigationPane2" runat="server" CenterPosition="Manual" 
                                Height="24px" Width="147px">
                                <ew:NavigationGroup Expanded="False" Text="选择ADSL子产品">
                                    <Items>
                                        <ew:NavigationLink Text="修改订单" 
                                            NavigateUrl="Buyupdate.aspx?id=$id,user_name=$user_name,day=$day,count=$id,rate=$rate,begin_date=$begin_date,manager=$manager"></ew:NavigationLink>
                                        <ew:NavigationLink Text="构建新订单" 
                                            NavigateUrl="User_Buyorder.aspx"></ew:NavigationLink>
                                    </Items>
                                </ew:NavigationGroup>
                            </ew:NavigationPane>
                        </ItemTemplate>
                    </asp:TemplateField>
                    <asp:TemplateField HeaderText="取消"><ItemTemplate><asp:ImageButton ID="ImageButton1" runat="server" CommandName="DelCmd" 
                        CommandArgument='<%# Eval("id") %>' ImageUrl="~/images/quxiao.jpg" AlternateText="删除" /></ItemTemplate></asp:TemplateField>
                </Columns>
            </asp:GridView>
        </fieldset>
        <br />
            <fieldset style="width: 695px; height: 73px;">
            <legend>服务订单</legend>
                <asp:GridView ID="GridView2" runat="server" AutoGenerateColumns="False" 
                    BackColor="White" BorderColor="#CCCCCC" BorderStyle="None" BorderWidth="1px" 
                    CellPadding="3" GridLines="Horizontal" Width="683px">
                    <FooterStyle BackColor="White" ForeColor="#000066" />
                    <RowStyle ForeColor="#000066" />
                    <PagerStyle BackColor="White" ForeColor="#000066" HorizontalAlign="Left" />
                    <SelectedRowStyle BackColor="#669999" Font-Bold="True" ForeColor="White" />
                    <HeaderStyle BackColor="#006699" Font-Bold="True" ForeColor="White" />
                    <Columns>
                        <asp:BoundField DataField="id" HeaderText="编号" ReadOnly="True" />
                        <asp:BoundField DataField="user_name" HeaderText="用户帐号" 
                            ReadOnly="True" />
                        <asp:BoundField DataField="user_begindate" HeaderText="开始时间" 
                            ReadOnly="True" />
                        <asp:BoundField DataField="user_enddate" HeaderText="到期时间" 
                            ReadOnly="True" />
                        <asp:BoundField DataField="user_rate" HeaderText="带宽" ReadOnly="True" />
                        <asp:BoundField DataField="order_count" HeaderText="价格" 
                            ReadOnly="True" />
                    </Columns>
                </asp:GridView>
                <asp:Image ID="Image3" runat="server" ImageUrl="~/images/explain.gif" />
            </fieldset>
        <br />
        <div align=center>
            &nbsp;<asp:Label ID="Label4" runat="server" Font-Size="Larger" 
                Text="选择的产品中个人账户余额足够，购买产品马上生效，欠费将自动暂停您的服务，余额需保证下个月账单金额才能及时性购买！"></asp:Label>
            <asp:Label ID="Label5" runat="server" Font-Size="Larger" Text="个人账户余额足够需要等待一分钟，购买产品马上生效，欠费将自动暂停您的服务。"></asp:Label>
        </div>
    </div>
    </form>
</body>
</html>
