<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="Login.aspx.vb" Inherits="Login" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1">
    <link href="Include/CSS/Default.css" rel="stylesheet" />
</head>
<body>
    <form id="form1" runat="server">
        <div class="LGBorder LGShadow" style="color: Black; box-sizing: border-box; width: 360px; margin: 60px auto;
            padding: 5px; background-color: rgb(240, 240, 240);">
            <table style="width: 100%">
                <tr>
                    <td colspan="2" align="center">
                        <span style="color: black; font-size: 22px;"><b>SIGN IN</b></span>
                    </td>
                </tr>
                <tr>
                    <td><label style="font-weight: bold;">User</label></td>
                    <td><asp:TextBox runat="server" ID="txtUserCode" autocomplete="off" TabIndex="1" Style="width: 180px;"></asp:TextBox></td>
                </tr>
                <tr>
                    <td><label style="font-weight: bold;">Password</label></td>
                    <td><asp:TextBox runat="server" ID="txtPassword" TextMode="Password" TabIndex="2" Style="width: 180px;"></asp:TextBox></td>
                </tr>
                <tr>
                    <td></td>
                    <td><asp:Button runat="server" ID="btnLogin" CssClass="NewButton" Text="Sign in" TabIndex="3" Style="width: 100px; height: 30px;" /></td>
                </tr>
            </table>
            <span runat="server" id="lblMessage" style="color: Red;"></span>
        </div>
    </form>
</body>
</html>
