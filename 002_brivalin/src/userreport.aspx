<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="userreport.aspx.cs" Inherits="userreport" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head id="Head1" runat="server">
    <title>用户日志</title>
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
        <h1>用户日志</h1>
        <asp:Label ID="Label1" runat="server"></asp:Label>
        <asp:GridView ID="GridView1" runat="server" AllowPaging="True" 
            onpageindexchanging="GridView1_PageIndexChanging">
        </asp:GridView>
        <asp:Button ID="Button2" runat="server" Text="返回" onclick="Button2_Click" />
    </div>
    </form>
</body>
</html>
