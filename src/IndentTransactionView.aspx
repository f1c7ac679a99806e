<%@ Page EnableEventValidation="false"  Language="vb" AutoEventWireup="false" Inherits="IndentTransactionView"
    CodeBehind="IndentTransactionView.aspx.vb" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
<title>Indent Transaction View</title>
<link rel="shortcut icon" href="../Img/favicon.ico" runat="server" />
 <link href="../CSS/NSStyle.css" rel="stylesheet" type="text/css"  />
          <link href="../CSS/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
        <link rel="stylesheet" href="../CSS/EMRStyle.css" type="text/css" />
    
 <script src="../node_modules/jquery/dist/jquery.min.js" type="text/javascript"></script>
 <script src="../node_modules/jquery-ui-dist/jquery-ui.min.js" type="text/javascript"></script>
 <script src="../Js/Master.js" type="text/javascript" language="javascript"></script>

   <script src="../JS/autoComplete.js" type="text/javascript" language="javascript"></script>
 <script src="../JS/Master.js" type="text/javascript" language="javascript"></script>
<script language="javascript" type="text/javascript">
    document.onkeyup = KeyCheck;       

 function KeyCheck()
 {
    if (event.ctrlKey) // Ctrl Button Press
    {
    }
    else if (event.keyCode == 112)  //For F1 Button Press
       {
              DisplayMessage('Indent Transaction View',250, 950,'','T');
              x=event.keyCode;
              event.keyCode = 0;

       }

      if (event.altKey) // Alt Button Press
       {
            if (event.keyCode == 82)    //For R Button Press
             {
                  document.getElementById('btnSearch').click();             
             }
            
            if (event.keyCode == 67)    //For C Button Press
             {
                  document.getElementById('btnClear').click();             
             }               
       }
 }

 function Word() {

     javascript: document.getElementById('hdnWord').click();
     return false;
 }

 function Xls() {

     javascript: document.getElementById('hdnExcel').click();
     return false;
 }
 function PrintPreview() {
     var printContent = document.getElementById('divPatientGrid').innerHTML;
     var WinPrint = window.open('', '', 'left=10,top=10,width=842,height=595, toolbar=0,scrollbars=1,status=1, resizable=1, menubar=0');
     WinPrint.document.write("<table style='width:100%;'><tr><td colspan='2'style ='text-align: center;'><b><font size ='4'>Indent Transaction</font></b><br /></td></tr ><tr><td style = 'width:50%; text-align: left;' >Type:  " + '<%=HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(Request("CallFrom")))%>' + "</td><td style = 'width:50%; text-align: right' ></td></tr><tr><td style = 'width:50%; text-align: left;' > </td>");
     WinPrint.document.write("<td style = 'width:50%; text-align: right' >" + Date() + "</td></tr></table>");
     WinPrint.document.write(" <table style='width: 100%; border:1px solid #a9a7a7; border-collapse:collapse; letter-spacing:1px; border-spacing:0;margin-top: 10px;margin-bottom: 10px;' bgcolor='#FFFFFF' cellspacing='0' cellpadding='0' border='1'>");

     WinPrint.document.write(" <tr>" + $('#' + '<%=HttpUtility.JavaScriptStringEncode(Request("pt_no"))%>').html() + "</tr><tr >" + $('#divPatientGrid 	 *').html() + "</tr>");
     WinPrint.document.write("</table>");
     WinPrint.document.close();
     WinPrint.focus();
     WinPrint.print();
     WinPrint.close();
     return false;
 }

</script>
    <link rel="stylesheet" href="main.css" type="text/css" /> 
</head>
 <body>   
    <form id="form1" runat="server">
  <asp:ScriptManager id="ScriptManager1"  runat="server">
     <Scripts >
      </Scripts>
    </asp:ScriptManager> 

    <div id="divLoadStatus1" class="divLoadStatus" style="display: none; top: 40px">
        Refreshing....</div>
		
    <div id="divPatientTitle" class="TitleDisplay" runat="server">
    </div>


    <asp:UpdateProgress id="divLoadMessage" runat="server">
        <ProgressTemplate>
                    <div class="divLoadStatus">
                        Processing.. Please Wait...</div>
                </ProgressTemplate>
    </asp:UpdateProgress>
       <div id="SummaryDiv" style="width:100%; padding:3px;margin-top: 37px;box-sizing:border-box;" >
 
      
        <iframe  id="CallingPageDivs"   style="display: none;
            width: 700px; height: 700px;" runat="server" clientidmode="Static"></iframe>
     
            <div id="divMessage" class="divLoadStatus" style="display: none">
            </div>
            <div id="divErrorMessage" style="">
            </div>
             <asp:updatePanel runat="server" ID="UpdatePanel2">
            <ContentTemplate>
          
            <div  id ="AppSearch" runat ="server" style="width:100%;box-sizing:border-box;" class="subHeader  LGBorder">
                <table style="width:100%;" >
                <tr>
                <td>
                From
                </td>
                <td>
                <input id="txtFDate" name ="txtFDate" style="width:90%;
                               " class="Mandatory" readonly="readonly" type="text" tabindex="1" runat="server" />
                </td>
                <td>
                To
                </td>
                <td>
                 <input id="txtTDate" name ="txtTDate" class='Mandatory' style="width: 90%;" readonly="readonly" tabindex="2" type="text" runat="server"   />
                </td>
                <td>
                Outlet
                </td>
                <td>
                  <input id="txtOutlet" class='AppSearchText' name ="txtOutlet" onkeypress="return ValidAlphabet(event);" placeholder="Outlet" style=" width: 95%;" type="text" tabindex="3"  maxlength="30" runat="server"/>
                                 <input type="hidden" id="hdnOuCode" runat="server" />
                </td>
                <td>
                Item
                </td>
                <td>
                 <input id="txtItem" class='AppSearchText' name ="txtItem" 
                                onkeypress="return ValidAlphabet(event);" placeholder="Item" style=" width: 95%;" tabindex="4"
                                 type="text" runat="server"/>
                </td>
                <td>
                Alias
                </td>
                <td>
                 <input id="txtItemAlias" class='AppSearchText' name ="txtItem" 
                                onkeypress="return ValidAlphabet(event);" placeholder="Item" style="width:95%;" maxlength="10"
                                 type="text" runat="server"/>
                            <input type="hidden" id="hdnItemCode" runat="server" />
                </td>
                <td>
                   <button id="btnSearch" runat="server" accesskey="R" class="NewButton" style="height:28px;  float: left;width:90px;margin-top:0px;" type="submit"  >
                                Search[Alt+R]
                            </button>
                </td>
                <td >
                                <span class="<%--ActiveButton OptButton--%>" id ="lblDI"  style="padding: 2px 8px
                                            !important;" runat="server" text="Department Issue">
                                            <input type="checkbox" id="chkDI" style="vertical-align: middle;" class ="chk1 checkboxStyle" checked="checked" runat="server" />
                                            Dept. Issue</span>
                                    </td>
                                    <td>
                                        <span class="<%--ActiveButton OptButton --%>" id ="lblSCon"  style="
                                           padding: 2px 13px !important;" runat="server" text="Stock Consumption">
                                            <input type="checkbox" id="chkSCon" class ="chk2 checkboxStyle"
                                                style="vertical-align: middle;" checked="checked" runat="server" />
                                            Consumption</span>
                                    </td>
                                    <td>
                                        <span class="<%--ActiveButton OptButton--%> " id ="lblDam"  style="padding: 2px 13px !important;" runat="server" text="Damage Entry">
                                            <input type="checkbox" id="chkDam" class ="chk2 checkboxStyle"
                                                style="vertical-align: middle;" checked="checked" runat="server" />
                                            Damage</span>
                                    </td>
                                     <td>
                                        <span class="<%--ActiveButton OptButton --%>" id="lblSAdj"  style="margin-right: 3px; padding: 2px 9px !important;" runat="server">
                                            <input type="checkbox" id="chkSAdj" class ="chk3 checkboxStyle"
                                                style="vertical-align: middle;" checked="checked" runat="server" />
                                            Adjustment </span>
                                    </td>
                                    <td>
                                        <span class="<%--ActiveButton OptButton --%>" id="lblSRet"  
                                            style="margin-right: 5px; padding: 2px 9px
                                            !important;" title="Store Return" runat="server">
                                            <input type="checkbox" id="chkSRet" class ="chk4 checkboxStyle"
                                                style="vertical-align: middle;" checked="checked" runat="server" />
                                            Store Return</span>
                                    </td>
                                    </tr>
                </table>
                </td>

                <td>
                                  <button id="btnClear"  runat="server" accesskey="C" class="NewButton" style="
                                float: left;width:90px;margin-top:0px;height:28px;" type="button">
                                Clear[Alt+C]
                            </button>
                                   <input type="hidden" id="hdnBanner" runat="server" />
                            <input type="hidden" id="hdnFDate" runat="server" />
                            <input type="hidden" id="hdnTDate" runat="server" />
                            <input type="hidden" id="hdnType" runat="server" />
                            <input type="hidden" id="hdnPtNo" runat="server" />
                            <asp:button id="hdnWord" runat="server" text="" style="display: none;" ClientIDMode="Static" ></asp:button>
                            <asp:button id="hdnExcel" runat="server" text="" style="display: none;" ClientIDMode="Static" ></asp:button>
                            </td>
                </tr>
                </table>
            </div>
                     </ContentTemplate>
                <Triggers>
                    <asp:PostBackTrigger ControlID="hdnWord" />
                    <asp:PostBackTrigger ControlID="hdnExcel" />
                </Triggers>
            </asp:updatePanel>

            <div class="hid" style="float: right;margin-right: 117px;margin-top:7px;">
                    <asp:ImageButton id="imgbtnword" class ="NewButton  hid"   alt="word"
                                         runat="server" ImageUrl="~/img/word32.png"  AlternateText="Word Export" Text="Word"
                                         ToolTip="Export To Word" Style="width: 18px; height: 18px;"/>
                            <asp:ImageButton Id="btnXls" class ="NewButton hid"  alt="excel" 
                                         runat="server" ImageUrl="~/img/Excel32.png"  AlternateText="Excel Export" Text="Excel"
                                         ToolTip="Export To Excel" Style="width: 18px; height: 18px;" />
                          
                            <asp:ImageButton id="btnPrint" alt="Print" class ="NewButton hid"
                                                         runat="server" ImageUrl="../img/print.png" Style="width: 18px; height: 18px;"
                                                         Text="Print"
                                                        title="Print Preview" ToolTip="Print" OnClientClick="return PrintPreview();"
                                                         />
                        </div>

            <asp:updatePanel runat="server" ID="UpdatePanel1">
            <ContentTemplate>
                 
                    <div  id="divPatientGrid" runat="server" style="overflow: auto; width: 100%;box-sizing:border-box;background-position: center;margin-top:2px;
                        background-repeat: no-repeat;">
                    </div>
                       <input type="hidden" id="HdnActualRateParam" runat="server" />
                </ContentTemplate>
                      <Triggers>
              <asp:AsyncPostBackTrigger ControlID ="btnClear" EventName="ServerClick" />
                <asp:AsyncPostBackTrigger ControlID ="btnSearch" EventName="ServerClick" />
                  </Triggers>                    
            </asp:updatePanel>
         
        </div>
 
    </form>
</body>
</html>
