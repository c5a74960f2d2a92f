<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="NSChartRequistion.aspx.vb" Inherits="NS_NSChartRequistion" %>

<!DOCTYPE html>
 
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1">
    
    <script src="../Include/JS/Common/jquery-latest.js" type="text/javascript"></script>
    <script src="../Include/JS/Common/jquery.timer.js" type="text/javascript"></script>
    <link href="../Include/JS/Common/jquery-ui.css" rel="stylesheet" />
    <script src="../Include/JS/NS/NSChartRequistion.js" type="text/javascript"></script>
    <script src="../Include/JS/Common/jquery-ui.min.js" type="text/javascript"></script>
    <link href="../Include/CSS/Default.css" rel="stylesheet" />
    <link href="../Include/JS/Common/Common.css" rel="stylesheet" />
    <link href="../Include/CSS/ScreenMenu.css" rel="stylesheet" />
    <link href="../Include/CSS/PopupMenu.css" rel="stylesheet" />
    <script type="text/javascript">
        document.getElementById('div2').style.display = 'none';
    </script>
    <script type="text/javascript">

        function Page_onload() {

        $(document).ready(function () {
            var sysDate = ('<%=DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)%>');
            $('.TitleDisplay').show();
            $("#DivRightCloseButton").show();
            $(".ui-dialog-titlebar").show();
            if ('<%=HttpUtility.JavaScriptStringEncode(Request("Module"))%>' == "WE") {
                $("#DivRightCloseButton").show();
                $(".ui-dialog-titlebar").show();
            }
            else {
                if ('<%=HttpUtility.JavaScriptStringEncode(Request("CallFrom"))%>' || '<%=HttpUtility.JavaScriptStringEncode(Request("from"))%>' == "ChartSearch") {

                if ('<%=HttpUtility.JavaScriptStringEncode(Request("Module"))%>' == "WE") {
                    $("#DivRightCloseButton").show();
                    $(".ui-dialog-titlebar").show();
                }
                else

                    if ('<%=HttpUtility.JavaScriptStringEncode(Request("CallFrom"))%>' != '' && '<%=HttpUtility.JavaScriptStringEncode(Request("CallFrom"))%>' == "PAM") {

                    window.parent.parent.frames.parent.$('#CallingPageDiv').dialog('close');
                }
                else if ('<%=HttpUtility.JavaScriptStringEncode(Request("from"))%>' == "ChartSearch") {
                    $('#dialogoverlay').hide()
                }
            }

            }
        });
                var date = "<% DateTime.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) %>";
                var Modulename = '<%=HttpUtility.JavaScriptStringEncode(Request("Module"))%>';
                var ptno = '<%=HttpUtility.JavaScriptStringEncode(Request("Pt_No"))%>';
                var ipno = '<%=HttpUtility.JavaScriptStringEncode(Request("IpNo"))%>';
                var PageFrom = '<%=HttpUtility.JavaScriptStringEncode(Request("CallFrom"))%>'; 

        $(document).ready(function () {

            LoadChartsData();

        });

        }
    </script>
    <style type="text/css">
        .hid {
            display: none !important;
        }

        .divMessageBox {
            background-color: #ffffff;
            color: #000000;
            border: 3px solid #add8e6;
            position: absolute;
            z-index: 1000;
            display: none;
            left: 20%;
            top: 0%;
            font-size: 10px;
            font-weight: bold;
            opacity: 1.0;
            box-shadow: 0px 0px 5px black;
        }

        .divNormalMessage {
            background-color: #85acd8;
            color: white;
            border: 2px solid blue;
            position: absolute;
            z-index: 1000;
            top: 50%;
            left: 44%;
            font-size: 10px;
            font-weight: bold;
            padding: 15px;
            display: inline-block;
            opacity: 1.0;
            box-shadow: 0px 0px 5px black;
        }

        .divLoadStatus {
            padding: 10px;
            width: 130px;
        }

        .LGShadow {
            background-color: rgb(240, 240, 240);
            border-left: 1px solid #8B8E8B;
            border-top: 1px solid #8B8E8B;
        }

            .LGShadow.Grid th {
                color: white;
                padding: 0px 3px 0px 3px;
                border: 1px solid #8B8E8B;
            }

            .LGShadow.Grid > tbody > tr > td {
                color: Black;
                padding: 0px 3px 0px 3px;
                border: 1px solid #8B8E8B;
                border-right: 0;
                border-bottom: 0;
            }

        div.NewButton {
            background-image: url("../Include/Themes/Default/Images/dropdown.png");
            -moz-box-shadow: 1px 1px 2px #666666;
            -webkit-box-shadow: 1px 1px 2px #cccccc;
            box-shadow: 1px 1px 2px #999999;
            border: 1px solid white;
            text-decoration: none;
            display: inline-block;
            cursor: pointer;
            position: relative;
            color: rgb(0, 11, 77);
        }

        .TitleDisplay {
            display: none;
        }

        .Apptext {
        }

        .auto-style1 {
            width: 15%;
        }

        .auto-style2 {
            width: 100%;
        }

        .auto-style3 {
            height: 12px;
        }

        .auto-style4 {
            padding: 5px;
        }

        .auto-style5 {
            height: 5px;
        }

        .auto-style6 {
            width: 80%;
        }

        .auto-style7 {
            width: 13%;
        }

        .auto-style8 {
            width: 12.5%;
        }
    </style>
</head>
<body onload="Page_onload()">
    <form id="form1" runat="server" style="overflow: hidden;">
    <asp:scriptmanager id="ScriptManager1" runat="server"></asp:scriptmanager>
    <div id="divSearch" style="display: none; padding: 0px">
        <iframe id="ifrmSearch" style="width: 100%; height: 100%; border-style: none;"></iframe>
    </div>
    <asp:updateprogress id="divLoadMessage" runat="server">
        <ProgressTemplate>
            <div class="divLoadStatus">
                Processing.. Please Wait...
            </div>
        </ProgressTemplate>
    </asp:updateprogress>
    <div id="divMessage" class="divNormalMessage" style="display: none;">
    </div>
    <asp:updatepanel id="UpdatePanel1" runat="server" childrenastriggers="true">
        <ContentTemplate>
            <input type="hidden" runat="server" id="hidOpnKey" />
            <input type="hidden" runat="server" id="hidMode" />

                 <div runat="server" class="LGBorder LGShadow"  style="color: Black; box-sizing: border-box; width: 100%;
                                    padding: 5px; background-color: rgb(240, 240, 240);" id="div1" >
                                    <table style="width: 100%">  
                             <tr>      
                                    <td align="center">
                                        <span style="color: black; font-size: 22px;"><b>CHART REQUISITION</b></span>
                                    </td>
                               </tr>
                         </table> 
                                        <table style="width: 70%">
                                            <tr>
                                                <td style="width: 7%; text-align: left;">
                                                    <label style="font-weight: bold;">
                                                        Date
                                                    </label>
                                                </td>
                                                <td style="width: 30%; text-align: left">
                                                    
                                                    <input type="text" runat="server" id="txtDate" style="width: 133px;" tabindex="1" autocomplete="off"
                                                        
                                                        readonly="true" />
                                                <input type="hidden" runat="server" id="hdnedit" />
                                                <input type="hidden" runat="server" id="hdnrrcancel" />
                                                <input type="hidden" runat="server" id="hdnoucdesc" />
                                                <input type="hidden" runat="server" id="hdndesc" />
                                                <input type="hidden" runat="server" id="hdnrrslno" />
                                                <input type="hidden" runat="server" id="hdnyear" />
                                                <input type="hidden" runat="server" id="hdnmonths" />
                                                <input type="hidden" runat="server" id="hdndays" />
                                                <input type="hidden" runat="server" id="hdndob" />
                                                <input type="hidden" runat="server" id="hidslnosearch" />
                                                </td>
                                                <td style="width: 20%">
                                                </td>
                                            </tr> 
                                            <tr>
                                                <td style="width: 10%; text-align: left;">
                                                    <label runat="server" id="lblPatientID" 
                                                        style="font-weight: bold;">
                                                </label>
                                                </td>
                                                <td style="width: 18%; padding-right: 1px;">

                                                    <label runat="server" id="lblage" style="font-weight: bold;">
                                                </label>
                                                </td>
                                                <td style="width: 5%; text-align: left;">

                                                    
                                                </td>
                                                <td style="width: 20%; text-align: left">
                                                   
                                                    <asp:TextBox runat="server" ID="txtPatientID" autocomplete="off" class="AppSearchTdext Mandatory" 
                                                         placeholder="PatientID" Style="width: 133px;"
                                                         TabIndex="1">
                                                    </asp:TextBox>
                                            </td>
                                            <td class="auto-style7" style="width: 20%; padding-right: 100px;">
                                                <div runat="server" id="divimgSearch" accesskey="h" class="NewButton" title="Search Patient"
                                                        style="float: left; width: 82x;
                                                    margin-top: -1px;">
                                                    Show[Alt+H]
                                                </div>
                                                <span runat="server" style="text-align: center; color: Red; font-size: 19px;" id="rrcanc">
                                                </span>
                                                </td>
                                                <td>
                                                    <label runat="server" id="lblPatname" style="font-weight: bold;">
                                                </label>
                                                </td>
                                                
                                                <td>
                                                    
                                                    <label runat="server" id="lbldob" style="font-weight: bold;">
                                                </label>
                                                </td>
                                                                                              
                                                <td style="width: 20%; text-align: left">
                                                    
                                                    <label runat="server" id="lbladdress" style="font-weight: bold;">
                                                </label>
                                                </td>
                                            </tr>
                                           
                                        </table>
                 </div>
                      

                                        <table class="auto-style2">
                                            <tr>
                                                <td class="auto-style8">
                                                    <span class="Digit Noshow" style="text-align: right;"></span>
                                                </td>
                                                <td colspan="7">
                                                <input type="text" value="" runat="server" disabled="True" id="txtsalut" style="width: 5%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                <input type="text" value="" runat="server" disabled="True" id="txtname" style="width: 60%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                <input type="text" value="17" runat="server" disabled="True" id="txtyear" style="width: 4%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                Years
                                                <input type="text" value="8" runat="server" disabled="True" id="txtmonth" style="width: 4%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                months
                                                <input type="text" value="4" runat="server" disabled="True" id="txtdays" style="width: 4%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                    Days

                                                </td>
                                            </tr>
                                            <tr>
                                                <td style="text-align: left;" class="auto-style8">
                                                    <span class="Digit Noshow" style="text-align: right;">Address</span>
                                                </td>
                                                <td colspan="7">
                                                <input type="text" value="" runat="server" disabled="True" id="txtadd1" style="width: 40%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                <input type="text" value="" runat="server" disabled="True" id="txtadd2" style="width: 40%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                <input type="text" value="" runat="server" disabled="True" id="txtadd3" style="width: 40%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                <input type="text" value="" runat="server" disabled="True" id="txtadd4" style="width: 40%;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                </td>
                                            </tr>
                                            <tr>
                                                <td style="text-align: left;" class="auto-style8">
                                                    <span class="Digit Noshow" style="text-align: right;">Phone No</span>
                                                </td>
                                                <td colspan="7">
                                                <input type="text" value="" runat="server" disabled="True" id="txtphone" style="width: 150px;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                <span class="ValueText" style="text-align: right;">PinCode</span>
                                                <input type="text" value="" runat="server" disabled="True" id="txtpincode" style="width: 150px;
                                                    font-size: 12px; text-align: left;" autofill="off" />
                                                </td>
                                            </tr>
                                            <tr>
                                                <td style="text-align: left;" class="auto-style8">
                                                    <span class="Digit Noshow" style="text-align: right;">OUC</span>
                                                </td>
                                                <td colspan="7">
                                                <input type="text" value="" runat="server" disabled="True" id="txtoutlet" style="width: 257px; font-size: 12px; text-align: left;" class="AppSearchText" autofill="off" />
                                                <input type="hidden" runat="server" id="hdnoucode" />
                                                </td>
                                            </tr>
                                            <tr>
                                                <td style="text-align: left;" class="auto-style8">
                                                    <span class="Digit Noshow" style="text-align: right;">Request by</span>
                                                </td>
                                                <td colspan="7">
                                                    <input type="text" value="" runat="server" id="txtrequest" style="width: 100%; font-size: 12px; text-align: left;" class="AppSearchText" autofill="off" maxlength="40" />
                                                </td>
                                            </tr>
                                            <tr>
                                                <td style="text-align: left;" class="auto-style8">
                                                    <span class="Digit Noshow" style="text-align: right;">Description</span>
                                                </td>
                                                <td colspan="7">
                                                    <textarea runat="server" id="txtDescription" placeholder="" rows="5" maxlength="80"
                                                        style="width: 100%; margin-bottom: 10px; height: 200px;resize:none;"></textarea>
                                                </td>
                                            </tr>
                                            <tr class="trCallDetails" style="margin-top: 10px">
                                                <td valign="top" class="auto-style8">
                                                    <div class="auto-style1">
                                                        <span class="Digit Noshow" style="text-align: right; padding: 5px">Chart Out Details</span>
                                                    </div>
                                                </td>
                                                <td colspan="7">                                                    
                                                    <div id="divchartOutDetails" runat="server" style="max-height: 150px;">
                                                <asp:repeater runat="server"  ID="rptchartOutDetails">
                                                            <HeaderTemplate>
                                                                <table class="Grid" style="width: 100%;">
                                                                    <thead>
                                                                        <tr align="left" style="background: #37afda; color: #fff; height: 20px;">
                                                                            <th style="width: 2%">S.No</th>
                                                                             <th style="width: 32%;">Departments</th>
                                                                            <th style="width: 80%;">User Name</th>
                                                                            <th style="width: 85%;">Ouc Desc</th> 
                                                                            <th style="width: 12%;">Chart Out Date</th>                                                                          
                                                                          

                                                                        </tr>
                                                                    </thead>
                                                                    <tbody>
                                                            </HeaderTemplate>
                                                    <ItemTemplate>
                                                        <tr class="trCallDetails" id="trChartOut">
                                                            <td>
                                                                <%# Container.ItemIndex + 1 %>
                                                            </td>
                                                            <td>
                                                                <asp:Label runat="server" ID="lblDoctorName" Text='<%#If(IsDBNull(Container.DataItem("TAKENBY")), "", Container.DataItem("TAKENBY"))%>'
                                                                                    CssClass="Doctor"></asp:Label>
                                                            </td>
                                                            <td>
                                                                <asp:Label runat="server" ID="lbloutlet" Text='<%#If(IsDBNull(Container.DataItem("OUC_DESC")), "", Container.DataItem("OUC_DESC"))%>'></asp:Label>
                                                            </td>
                                                            <td>
                                                                <asp:Label runat="server" ID="lblchartoutdate" Text='<%#If(IsDBNull(Container.DataItem("CHARTOUTDATE")), "", Container.DataItem("CHARTOUTDATE"))%>'></asp:Label>
                                                            </td>
                                                        </tr>
                                                    </ItemTemplate>
                                                    <FooterTemplate>
                                                        </tbody></table>
                                                    </FooterTemplate>
                                                </asp:repeater>
                                            </div>
                                                   
                                                     
                                                </td>
                                            </tr>
                                          
                                        </table>
                                        <tr>
                                            <table>
                                           
                                                </table>
                                        </tr>
                                <br />
                                        <input type="hidden" id="hdnChanged" runat="server" />
                <button runat="server" id="BtnNew" class="NewButton" style="width: 100px; height: 30px;" disabled="disabled" title="New Chart Issue">
                    New</button>
                <button runat="server" id="btSave" class="NewButton" accesskey="s" style="width: 100px;
                    height: 30px;" title="Save Chart Issue">
                    Save[Alt+S]</button>
                <asp:Button runat="server" ID="btDelete" CssClass="NewButton" Text="Delete[Alt+L]" ToolTip="Delete Chart Issue"
                                    Style="width: 100px; height: 30px;" sss="" 
                                    />
                                   <input runat="server" type="button" id="btnadvsav" value="button" style="display: none;" />
                <input type="button" runat="server" id="BtnShow" style="display: none" />
                <asp:Button runat="server" ID="Btndummy" Text="" CssClass="NewButton" Style="padding: 5px;
                    height: 37px; width: 100px; display: none;" />

        </ContentTemplate>
        <Triggers>
            <asp:AsyncPostBackTrigger ControlID="btnadvsav" EventName="ServerClick" />
            <asp:AsyncPostBackTrigger ControlID="BtnNew" EventName="ServerClick" />
            <asp:AsyncPostBackTrigger ControlID="BtnShow" EventName="ServerClick" />
        </Triggers>
    </asp:updatepanel>
    </form>
</body>
</html>
