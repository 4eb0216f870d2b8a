<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="PaymentForSuccess.aspx.vb" Inherits="PaymentForSuccess" EnableSessionState="True" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1.0" />
    <link href="css/Style.css" rel="stylesheet" />
    <title>Payment For Mobile App</title>
 <style>
</style>
    </head>
<body>
    <form id="frmPayNow" runat="server">
    <div id="header">
<h1 id="heading" >PAYMENT</h1>
</div>



<div id="content">

<div class="article">
<h2>Payment Information</h2>
<div id="payment"><label>Your Transaction id is:</label> <label id="lblTransactionId" runat="server"></label></div>

      </div>

<div id="footer">
<p>&copy; 2019 .All rights reserved.</p>
</div>

    </form>
</body>
</html>
