<%@ Page language="vb" autoeventwireup="false" inherits="remotesessionlauncher_multiplecredentials" EnableViewState="true" ViewStateMode="Enabled" ValidateRequest="true" EnableViewStateMac="true" ViewStateEncryptionMode="Always" CodeBehind="multiplecredentials.aspx.vb" %>


<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server"> 
    <link rel="stylesheet" type="text/css" href="~/App_Themes/stylesheet-8000.css" />
<script type="text/javascript" src="/App_JScript/jquery-1.9.1.min.js"></script>
<script type="text/javascript" src="/App_JScript/cs_library-8000.min.js"></script>
    <title></title>
    <asp:Literal ID="litHead" runat="server" />
<style type="text/css">
    html,body,form 
    { 
    /* We need to change the autoflow here compare to stylesheet-7000.css as we are using a table to wrap all content so the Password Strength image will scroll with the page. 
        To ensure the image scrolls we need 'position: absolute' on the wrapping table */
    overflow: auto; 
    padding: 0;
    margin: 0;
    height: 100%; 
} 
</style>
<telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
<script type="text/javascript">

    $(document).ready(function () {
        ResizeWindow();
    });

    //This code is used to provide a reference to the radwindow "wrapper"
    function GetRadWindow() {
        var oWindow = null;
        if (window.radWindow) oWindow = window.radWindow; //Will work in Moz in all cases, including clasic dialog
        else if (window.frameElement.radWindow) oWindow = window.frameElement.radWindow; //IE (and Moz as well)
        return oWindow;
    }

    //Automatically resize the window based on the different browser types
    function ResizeWindow() {
        //Get the Rad Window
        var oWindow = GetRadWindow();
        var BrowserHeight = $(window.top).height();
        var x = $('#innerPageContainer').outerHeight();
        var requiredHeight = x + 75; //Add extra height for the footer

        if (requiredHeight > BrowserHeight) {
            //Since the RadWindow is higher than the browser window, we need to allow overflow to occur
            changecss('html', 'overflow', 'auto')
            changecss('body', 'overflow', 'auto')
            changecss('form', 'overflow', 'auto')
            $('#innerPageContainer').height(requiredHeight); //Give the innerpage a little more height so we can see the entire page when scrolling occurs
            oWindow.set_height(BrowserHeight - 20);
        }
        else {
            if (requiredHeight < 350)
                oWindow.set_height(350);
            else
                oWindow.set_height(requiredHeight);
        }

        oWindow.set_width(600);
        oWindow.center();
    }

    function Close_Window() {

        var oWindow = GetRadWindow();
        oWindow.close("Confirmed");
    }

    function openConnection(URL, w, h, top, left) {
        var target = window.open(URL, target, 'toolbar=no,status=no,location=no,menubar=no,scrollbars=no,resizable=no,width=' + w + ', height=' + h + ', top=' + top + ', left=' + left);
        
        //Need a small delay to give the window time to open
        setTimeout(function () {
            target.close();
            Close_Window();
        }, 500);
    }

    function ProcessLaunch() {
        window.location.href = document.getElementById('LaunchButton').href; //.click() doesn't work in Firefox and Chrome, so had to replace with this
    }
</script>
</telerik:RadCodeBlock>
</head>
<body>
    <form id="form1" runat="server">
<telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600" ></telerik:RadScriptManager>
    <telerik:RadAjaxManager runat="server" ID="RadAjaxManager1" AsyncPostBackTimeout="3600" />
    <div id="outerPageContainer" class="outerPageContainer">
        <telerik:RadAjaxPanel ID="MainPanel" runat="server" CssClass="mainPanel">
        <div id="innerPageContainer" class="innerPageContainer" style="overflow: visible;">
     <div id="paddingContainer" class="paddingContainer">
    <div class="title"><asp:Image  ID="Image2" runat="server"  ImageUrl="~/images/black-credentials-16.png" ImageAlign="NotSet" style="margin-bottom: -2px;"  />&nbsp;Remote Session Launch</div> 
    <div class="line" style="width: 250px;"></div>  
        <div style="padding: 10px; padding-top: 10px;">

            <asp:Label   ID="DescriptionLabal" runat="server" ></asp:Label>
            <br /><br />
            <telerik:RadComboBox ID="AvailableCredentials" runat="server" Skin="Metro" Width="480px" MaxHeight="300px" AutoPostBack="true"  CausesValidation="false" NoWrap="true" DataTextField="Description" DataValueField="PasswordID"  >
                    <Items>
                        <telerik:RadComboBoxItem  Text="-- Please select Remote Session Credential --" Value="" Selected="true"  />
                        
                    </Items>
                </telerik:RadComboBox>

            <div id="ProvideAccessReason" runat="server" visible="false">
                    <br />
                   <div class="line" style="width: 100%;"></div>  
                   You must specify a reason why you are using these credentials for the Remote Session.<br />
                   <table cellpadding="0" cellspacing="0" border="0" style="padding-top: 7px;">
                        <tr>
                        <td style="width: 70px; vertical-align: top;">
                            <asp:Label  ID="Label2" runat="server" Text="Reason :"  /><span class="requiredField">*</span></td>
                        <td>
                            <asp:TextBox   ID="Reason" runat="server" Width="406px" TextMode="SingleLine"  MaxLength="100" onkeydown="if (event.keyCode == 13) { ProcessLaunch(); return false; }"  /></td>
                        </tr>
                    </table>
                </div>
        </div>
          
     </div>
            </div>
     <div id="popupFooter" class="popupFooter">
         <asp:LinkButton  ID="LaunchButton" runat="server" Text="Launch" CssClass="stLink2"  />	
         <asp:LinkButton  ID="CloseButton" runat="server" Text="Close" CssClass="stLink2" OnClientClick="Close_Window();"  style="margin-right: 30px;"  />
    </div> 
    </telerik:RadAjaxPanel>
    </div>
        <asp:TextBox   ID="RemoteSessionAPIKey" runat="server" style="display: none;"  />
         
</form>
</body>
</html>
