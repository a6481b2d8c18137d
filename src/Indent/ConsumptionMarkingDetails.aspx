<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="ConsumptionMarkingDetails.aspx.vb" Inherits="Indent_ConsumptionMarkingDetails" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <title></title>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link rel="stylesheet" href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" />
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
    <link rel="stylesheet" href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" />
    <script type="text/javascript" src="../js/Common.js"></script>
</head>
<body>
    <form id="form1" runat="server" style="width: 100%; height: 100%; box-sizing: border-box;">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <div id="SummaryDiv" style="width: 100%; box-sizing: border-box; padding: 4px; margin-top: 0px;">
        <asp:UpdateProgress ID="divNormalMessage" runat="server">
            <ProgressTemplate>
                <div class="divNormalMessage">
                    Processing.. Please Wait...
                </div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <div id="divMessage" class="divNormalMessage" style="display: none">
        </div>
        <div id="divErrorMessage" style="display: none;">
        </div>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
                <div>
                    <table cellpadding="3" cellspacing="0" border="1" width="100%" class="AuditTable">
                        <tr>
                            <td>
                                <asp:Label ID="Label1" runat="server">Consumption# </asp:Label>
                            </td>
                            <td>
                                <asp:TextBox ID="txtIssueno" runat="server" ReadOnly="true" CssClass=""></asp:TextBox>
                            </td>
                            <td>
                                <asp:Label ID="Label3" runat="server">Cons Date </asp:Label>
                            </td>
                            <td>
                                <asp:TextBox ID="txtIssuedate" runat="server" ReadOnly="true" CssClass="<%--DisblnTxtBx--%>"></asp:TextBox>
                            </td>
                            <td>
                                <asp:Label ID="Label2" runat="server">Outlet </asp:Label>
                            </td>
                            <td>
                                <asp:TextBox ID="txtOutlet" runat="server" ReadOnly="true" Width="90%" CssClass="<%--DisblnTxtBx2--%>"></asp:TextBox>
                            </td>
                        </tr>
                    </table>
                </div>
                <div style="width: 100%; box-sizing: border-box; overflow: auto">
                    <asp:Repeater ID="RptChildItemDetails" runat="server">
                        <HeaderTemplate>
                            <table width="100%" border="1" cellspacing="0" class="GridViewStyle">
                                <tr>
                                    <td style="width: 3%; text-align: center">
                                        Slno.
                                    </td>
                                    <td style="width: 25%; text-align: center">
                                        Item Name
                                    </td>
                                    <td style="width: 10%; text-align: center">
                                        Manufacturer
                                    </td>
                                    <td style="width: 12%; text-align: center">
                                        Batch No.
                                    </td>
                                    <td style="width: 10%; text-align: center">
                                        Expiry Date
                                    </td>
                                    <td style="width: 12%; text-align: center">
                                        Qty
                                    </td>
                                    <td style="width: 12%; text-align: center">
                                        Loose Qty
                                    </td>
                                    <td style="width: 7%; text-align: center">
                                        MRP
                                    </td>
                                    <td style="width: 2%; text-align: center">
                                        &nbsp;
                                    </td>
                                    <td style="width: 2%; text-align: center">
                                        &nbsp;
                                    </td>
                                </tr>
                        </HeaderTemplate>
                        <ItemTemplate>
                            <tr>
                                <td>
                                    <%#Container.DataItem("Slno")%>
                                </td>
                                <td>
                                    <%#Container.DataItem("ITC_ALIAS")%>
                                </td>
                                <td id="Td1" runat="server">
                                    <%#Container.DataItem("ITC_DESC")%>
                                    <input type="hidden" id="hidItCode" runat="server" value='<%#Container.DataItem("it_code")%>' />
                                    <input type="hidden" id="hidSicSlno" runat="server" value='<%#Container.DataItem("dec_slno")%>' />
                                </td>
                                <td id="Td2" runat="server">
                                    <%#Container.DataItem("MCC_DESC")%>
                                </td>
                                <td id="Td3" runat="server">
                                    <%#Container.DataItem("ITC_BATCHNO")%>
                                </td>
                                <td id="Td4" runat="server">
                                    <%#Container.DataItem("ITD_EXPDATE")%>
                                </td>
                                <td id="Td5" runat="server" style="text-align: center">
                                    <%#Container.DataItem("SIN_QTY")%>
                                </td>
                                <td id="Td7" runat="server" style="text-align: center">
                                    <%#Container.DataItem("loose_qty")%>
                                </td>
                                <td id="Td6" runat="server" style="text-align: right;">
                                    <asp:Label runat="server" ID="ITN_MRP" Style="width: 93%; text-align: right;" Text='<%#Container.DataItem("ITN_MRP")%>'></asp:Label>
                                </td>
                                <td>
                                </td>
                                <td>
                                    <input type="checkbox" id="chkmarkchild" runat="server" class="childcheck" />
                                    <input type="hidden" id="hidDocType" runat="server" value='<%#Container.DataItem("itc_doctype")%>' />
                                    <input type="hidden" id="hidDocNo" runat="server" value='<%#Container.DataItem("itc_docno")%>' />
                                    <input type="hidden" id="hidItcSlno" runat="server" value='<%#Container.DataItem("itc_slno")%>' />
                                </td>
                            </tr>
                        </ItemTemplate>
                        <FooterTemplate>
                            </table>
                        </FooterTemplate>
                    </asp:Repeater>
                    <asp:Button ID="BtnSave" runat="server" Text=" Save " CssClass="NewButton" Style="padding: 5px;
                        height: 37px; width: 100px;" TabIndex="4" />
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </div>
    </form>
</body>
</html>
