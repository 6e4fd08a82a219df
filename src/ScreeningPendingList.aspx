<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="ScreeningPendingList.aspx.vb" Inherits="BloodBank_ScreeningPendingList" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server" id="Head1">
    <title>Blood Bank :: Damage / Unuseful / Expiry</title>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link rel="stylesheet" href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" />

    <script src="../Script/jquery-1.9.1.js" type="text/javascript"></script>

    <script src="../jqueryui/js/jquery-ui-1.10.0.custom.js" type="text/javascript"></script>

    <script src="../Script/EMRCommon.js" type="text/javascript"></script>

    <script src="../Script/EMRDoctors.js" type="text/javascript"></script>

    <script src="Script/ScreeningPendingList.js" type="text/javascript"></script>

    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />

    <script type="text/javascript">

        $(document).ready(function () {

        $("#" + '<%=btnSearch.ClientID%>').click(function () {
           var strtDate = $("#ContentPlaceHolder1_txtpathStartDate").val();
            var enDate = $("#ContentPlaceHolder1_txtpathEndDate").val();
            
            var rackName,
            bagNo,
            segmentNo,
            lotNo,
            bloodGroup,
            component,
            bloodVolume;

            $("#divLoadMessage").show();
        
            rackName = $('#' + 'hdnRackName').val();
            bagNo = document.getElementById("txtBagNo").value;
            segmentNo = document.getElementById("txtSegmentNo").value;
            lotNo = $('#' + 'txtLotNo').val();
            bloodGroup = $('#' + 'hdnBloodGroup').val();
            component = $('#' + 'hdnComponent').val();
            bloodVolume = $('#' + 'txtSearchloodVolume').val();
            snstartDate= $('#' +  'txtpathStartDate').val();
            rescreening= $('#ContentPlaceHolder1_rbtnRescreening').is(":checked");
            holded= $('#ContentPlaceHolder1_rbtnHolded').is(":checked");

            if (rackName == undefined) {
                rackName = '';
            }
            if (bagNo == undefined) {
                bagNo = '';
            }
            if (segmentNo == undefined) {
                segmentNo = '';
            }
            if (lotNo == undefined) {
                lotNo = '';
            }
            if (bloodGroup == undefined) {
                bloodGroup = '';
            }
            if (component == undefined) {
                component = '';
            }
            if (bloodVolume == undefined) {
                bloodVolume = '';
            }
            if (snstartDate == undefined) {
                snstartDate = '';
            }
            if (enDate == undefined) {
                enDate = '';
            }

            if (rescreening == undefined) {
                rescreening = '';
            }

             if (holded == undefined) {
                holded = '';
            }


            FillCompleDetails(rackName,bagNo,segmentNo,lotNo,bloodGroup,component,bloodVolume,snstartDate,enDate,rescreening,holded);
            $("#divLoadMessage").hide();
        });
        
        $("#" + 'btnSearchClear').click(function () {
            FillCompleDetails('','','','','','','','','',false,false);
        });



        $("#" + 'txtBagNo').change(function () {
            var bagNo;
            bagNo = $('#' + 'txtBagNo').val();
            
            
            if (String(bagNo) != "" && String(bagNo) != null && bagNo != 0 && typeof bagNo != "undefined") {
                $("#divLoadMessage").show();
                FillRack(bagNo);
                $("#divLoadMessage").hide();
            }
        });
        
           
         $("#" + 'txtSegmentNo').change(function () {
         var segmentNo;
         segmentNo = $("#txtSegmentNo").val();
    
         if (segmentNo != '') {
               $('#' + 'txtSegmentNo').val(segmentNo);
		       $('#' + 'txtLotNo').val('');
		       $('#' + 'hdnLotList').val('');
		       $('#' + 'txtSearchComponent').val('');
		       $('#' + 'hdnComponent').val('');
		       $('#' + 'txtSearchloodVolume').val('');
		       $('#' + 'txtBloodGroup').val('');
		       $('#' + 'hdnBloodGroup').val('');
               
                $("#divLoadMessage").show();
                GetLotNoDetailsUpdated();
                $("#divLoadMessage").hide();
            }
        
        });
        
        
        $("#" + 'txtLotNo').change(function () {
            var lotNo;
            lotNo = $('#' + 'txtLotNo').val();
            
            if (lotNo != '') {
                $('#' + 'txtSearchComponent').val('');
                $('#' + 'hdnComponent').val('');
                $('#' + 'txtSearchloodVolume').val('');
                $('#' + 'txtBloodGroup').val('');
                $('#' + 'hdnBloodGroup').val('');
                $("#divLoadMessage").show();
                GetBloodGroupType();
                $("#divLoadMessage").hide();
                

            }
        });
         
            $('body').click(function (evt) {
            if (evt.target.id == "txtRackName")
                $("#divRackNameDropdown").show();
            else if (evt.target.id == "divPendingList" || evt.target.id == "LBLnodataFound" || evt.target.id == "tblNoData")
                $("#divRackNameDropdown").hide();


              if (evt.target.id == "txtSegmentNo") 
                     $("#divSegmentDropdown").show(); 
               else 
               $("#divSegmentDropdown").hide();
            

            if (evt.target.id == "txtComponent")
                $("#divComponentDropdown").show();
            else
                $("#divComponentDropdown").hide();

            if (evt.target.id == "txtBloodGroup")
                $("#divBloodGroup").show();
            else
                $("#divBloodGroup").hide();
            
            
            if (evt.target.id == "txtLotNo")
                $("#divSearchLotNumber").show();
            else
                $("#divSearchLotNumber").hide();

        });
        
        $("#" + '<%=btnCloseImgUpload.ClientID%>').click(function () {
            $("#divPhotoCapture").hide();
            $(this).hide();
            return false;
        });

        });
        
        
        

    </script>

</head>
<body>
    <div class="TitleDisplay" id="divPatientTitle" runat="server">
        List of bags required screening
    </div>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>

              <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus">
                    Processing.. Please Wait...</div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        
        <asp:UpdatePanel ID="UPDpanel" runat="server">
                            <ContentTemplate>
                                 <div style="display: block;">
                                    <table style="width: 100%; display: none">
                                        <tr id="trmessage" style="display: none">
                                            <td style="text-align: center;">
                                                <asp:Label ID="Label3" runat="server" Text="Validation Message" Style="color: red;
                                                    font-weight: bold;"></asp:Label>
                                            </td>
                                        </tr>
                                    </table>
                                </div>
                                
                                <div style="width: 100%; height: 7%; border: solid 1px #000; background-color: #F8F8F8;
                            display: inline-block;">
                            <table id="tblfilters">
                                <tr>
                                    <td>
                                        <input id="txtRackName" runat="server" type="text" style="margin-left: 3px; width: 90%;" maxlength="30" tabindex="17" placeholder="Rack Name" />
                                        <input id="hdnRackName" runat="server" type="hidden" value="" />
                                    </td>
                                    <td>
                                        <input id="txtBagNo" runat="server" type="text" style="margin-left: 3px; width: 90%;" maxlength="30" tabindex="17" placeholder="Bag No" />
                                    </td>
                                    <td>
                                        <input id="txtSegmentNo" runat="server" type="text" style="margin-left: 3px; width: 90%;" maxlength="30" tabindex="17" placeholder="Segment No" />
                                    </td>
                                    <td>
                                        <input id="txtLotNo" runat="server" type="text" style="margin-left: 3px; width: 90%;" maxlength="30" tabindex="17" placeholder="Lot No" />
                                    </td>
                                    <td>
                                        <input id="txtBloodGroup" runat="server" type="text" style="margin-left: 3px; width: 90%;" maxlength="30" tabindex="17" placeholder="Blood Group" />
                                        <input id="hdnBloodGroup" runat="server" type="hidden" value="" />
                                    </td>
                                    <td>
                                        <input id="txtSearchComponent" runat="server" type="text" style="margin-left: 3px; width: 90%;" maxlength="30" tabindex="17" placeholder="Component" />
                                        <input id="hdnComponent" runat="server" type="hidden" value="" />
                                    </td>
                                    <td>
                                        <input id="txtSearchloodVolume" runat="server" type="text" style="margin-left: 3px; width: 90%;" maxlength="30" tabindex="17" placeholder="Blood Volume" />
                                    </td>
                                    <td style="width :  21%;">
                                        <asp:Button ID="btnSearchClear" runat="server" Style="cursor: pointer; margin-top: -3px; float: right; margin-right : 5px;" CssClass="NewButton" AccessKey="C" ToolTip="Click to clear"
                                            TabIndex="22" Text="Clear [Alt+C]" />
                                        <asp:Button ID="btnSearch" runat="server" Style="cursor: pointer; margin-right: 5px; margin-top: -3px; float: right; width : 95px;" CssClass="NewButton" AccessKey="R" ToolTip="Click to search"
                                            TabIndex="21" Text="Search [Alt+R]" UseSubmitBehavior="false" />
                                    </td>
                                </tr>
                            </table>
                        </div>
                      
                         <div id="divPendingList" runat="server" style="width: 100%; height: 100%; box-sizing: border-box; overflow: auto;">
                            <asp:Repeater ID="rptPendingList" runat="server">
                                <HeaderTemplate>
                                    <table style="width: 100%;">
                                        <tr style="height: 30px;">
                                            <th style="width: 5%; padding: 5px;" align="left">Sl No</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Rack Name</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Bag No</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Segment No</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Lot No</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Blood Group</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Blood Volume</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Component</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Expiry Date</th>
                                            <th style="width: 8%; padding: 5px;" align="left">Screening</th>
                                        </tr>
                                </HeaderTemplate>
                                <ItemTemplate>
                                    <tr class="" id=' <%#"SelectedDonorRow" & Container.DataItem("BagNo")%>'
                                        style="height: 30px; cursor: pointer;">
                                        <td style="width: 5%; padding: 5px;" align="left">
                                            <%# Container.ItemIndex + 1%>
                                            <input id="hidSLno" runat="server" type="hidden" value='<%# Container.ItemIndex + 1%>' />
                                            
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("RackName")%>
                                            <input id="hidRackID" runat="server" type="hidden" value='<%# Container.DataItem("RackID")%>' />
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("BagNo")%>
                                            <input id="hidBagNo" runat="server" type="hidden" value='<%# Container.DataItem("BagNo")%>' />
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("SegmentNo")%>
                                            <input id="hidSegmentNo" runat="server" type="hidden" value='<%# Container.DataItem("SegmentNo")%>' />
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("LotNo")%>
                                            <input id="hidLotNo" runat="server" type="hidden" value='<%# Container.DataItem("LotNo")%>' />
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("BloodGroupName")%>
                                            <input id="hidBloodGroupCode" runat="server" type="hidden" value='<%# Container.DataItem("BloodGroupCode")%>' />
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("BloodVolume")%>
                                            <input id="hidBloodVolume" runat="server" type="hidden" value='<%# Container.DataItem("BloodVolume")%>' />
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("ComponentName")%>
                                            <input id="hidComponentCode" runat="server" type="hidden" value='<%# Container.DataItem("ComponentCode")%>' />
                                            <input id="hidComponetTypeCode" runat="server" type="hidden" value='<%# Container.DataItem("ComponetTypeCode")%>' />
                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#Container.DataItem("ExpiryDate")%>
                                            <input id="hidExpiryDate" runat="server" type="hidden" value='<%# Container.DataItem("ExpiryDate")%>' />

                                        </td>
                                        <td style="width: 8%; padding: 5px;" align="left">
                                            <%#If(Container.DataItem("ScreeningType") = "P", "Pending", If(Container.DataItem("ScreeningType") = "H", "Holded", "Rescreening"))%>

                                            <input id="hdnScreeningType" runat="server" type="hidden" value='<%# Container.DataItem("ScreeningType")%>' />

                                        </td>
                                    </tr>
                                </ItemTemplate>
                                <FooterTemplate>
                                    </table>
                                </FooterTemplate>
                            </asp:Repeater>
                        </div>
                        <table id="tblNoData" runat="server" style="width: 100%; margin-top: 10%; display : none">
                            <tr>
                                <td style="width: 100%; text-align: center;">
                                    <asp:Label ID="LBLnodataFound" runat="server" Style="font-weight: bold;" 
                                    Text="No non-screened Blood Bag(s) found as per search"  ForeColor="Red"></asp:Label>
                                </td>
                            </tr>
                        </table>
                                
                            </ContentTemplate>
                        </asp:UpdatePanel>
                        <input type="submit" id="btnCloseImgUpload" runat="server" value="Back" 
        class="NewButton" style="display: none; right: 3%; position: absolute; margin-top: 6px" /> 
    <iframe id="divPhotoCapture" style="padding: 0px 0px 0px 0px; display: none;"></iframe>
    </form>
</body>
</html>
