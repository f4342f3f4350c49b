<%@ Page Language="C#" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" >
<head runat="server">
    <title>管理主画面</title>
    <style type="text/css">
        h1 {
                background: orange;
                text-align: center;
            }
    </style>
</head>
<body>
    <div align="center">
        <h1>管理主画面</h1>
        <table>
            <tr><td><a href="Adminmanger.aspx">管理员管理</a></td><td><a href="Adminappend.aspx">添加管理员</a></td></tr>
            <tr><td><a href="Usermanager.aspx">用户管理</a></td><td><a href="Usercount.aspx">用户充值</a></td></tr>
            <tr><td><a href="Countlog.aspx">充值记录</a></td><td><a href="chongzhimanger.aspx">充值卡管理</a></td></tr>
            <tr><td><a href="Product.aspx">产品管理</a></td><td><a href="Product_append.aspx">发布产品</a></td></tr>
            <tr><td><a href="adslpool.aspx">地址池管理</a></td><td><a href="adslpoolappend.aspx">添加地址池</a></td></tr>
            <tr><td><a href="nasmanager.aspx">NAS管理</a></td><td><a href="nasadd.aspx">添加NAS</a></td></tr>
            <tr><td><a href="Userorder.aspx">用户订单</a></td><td><a href="Serviceorder.aspx">服务订单</a></td></tr>
            <tr><td><a href="afterorder.aspx">服务订单(后)</a></td><td></td></tr>
        </table>
    </div>
</body>
</html>
