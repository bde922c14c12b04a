<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="DietRequest.aspx.vb" Inherits="EMR_DietRequest" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">

    <link href="../Content/kendo.common.min.css" rel="stylesheet" />
    <link href="../Content/kendo.default.min.css" rel="stylesheet" />
    <link href="../Content/kendo.rtl.min.css" rel="stylesheet" />
    <link href="../Content/SysatroStyleSheet.css" rel="stylesheet" />

    <script src="../js/jquery-3.4.1.min.js"></script>
    <script src="../js/kendo.all.min.js"></script>

    <script src="../js/Common/Common_Lib.js"></script>
    <script src="../js/Lib_Ehr.js"></script>

    <script src="../js/DietRequest.js?v=17.30"></script>
    <link href="../css/style.css" rel="stylesheet" />
    <script>
        $(document).ready(function () {
            ShortcutsEnable();

            //------ On Click Save Shortcut [Alt + S] -----//

            function ShortcutsEnable() {
                $('html').unbind('keydown').bind('keydown', function (e) {
                    var key = e.keyCode ? e.keyCode : e.which;
                    if (e.altKey & key == 83) {
                        DietRequest.Save('<%=btSave.ClientID%>');
                    }
                });
            }

            $('#txtrequestedDate').val('<%=DateTime.Now.ToString("dd/MM/yyyy")%>');
            $('#txtstartDate').val('<%=DateTime.Now.ToString("dd/MM/yyyy")%>');
            $('#txtstopDate').val('<%=DateTime.Now.ToString("dd/MM/yyyy")%>');

        });
    </script>

    <style>
        @media print {
            .CoHospLogo {
                width: 25%;
                float: left;
            }
        }

        .tblstyle tbody tr td {
            text-align: center !important;
        }

        .PMARHeading {
            font-size: 12px;
        }

        .ProblemDiff_New {
            cursor: pointer;
            background: white;
            border-bottom: 4px solid #131e29;
            color: black;
        }

            .ProblemDiff_New:hover {
                background: #46b8da;
                color: black;
                border-bottom: 4px solid #131e29;
            }

        .ProblemDiff_Active {
            cursor: pointer;
            background: #46b8da;
            border-bottom: 4px solid #131e29;
            color: black;
        }

            .ProblemDiff_Active:hover {
                background: #46b8da;
                color: black;
                border-bottom: 4px solid #131e29;
            }

        .ProblemDiff_Cleared {
            cursor: pointer;
            background: #46b8da;
            border-bottom: 4px solid #131e29;
            color: black;
        }

            .ProblemDiff_Cleared:hover {
                background: #46b8da;
                color: black;
                border-bottom: 4px solid #131e29;
            }

        .Others {
            cursor: pointer;
            background: #5cb85c;
            border-bottom: 4px solid #131e29;
            color: black;
        }

            .Others:hover {
                background: #5cb85c;
                color: black;
                border-bottom: 4px solid #131e29;
            }

        .PMARHeading {
            font-size: 12px;
        }

        .INV {
            background-image: url(../Images/INV.png);
            height: 15px;
        }

        .PRC {
            background-image: url(../Images/PRC.png);
            height: 15px;
        }

        .MMD {
            background-image: url(../Images/MMD.png);
            height: 15px;
        }

        .ProblemDiff_New {
            cursor: pointer;
            background: white;
            border-bottom: 4px solid #131e29;
            color: black;
        }

            .ProblemDiff_New:hover {
                background: aqua;
                color: black;
                border-bottom: 4px solid #131e29;
            }

        .ProblemDiff_Active {
            cursor: pointer;
            background: #5bc0de;
            border-bottom: 4px solid #131e29;
            color: black;
        }

            .ProblemDiff_Active:hover {
                background: #5bc0de;
                color: black;
                border-bottom: 4px solid #131e29;
            }

        .ProblemDiff_Cleared {
            cursor: pointer;
            background: lightgray;
            border-bottom: 4px solid #131e29;
            color: black;
        }

            .ProblemDiff_Cleared:hover {
                background: #5bc0de;
                color: black;
                border-bottom: 4px solid #131e29;
            }

        .floating-cell {
            width: 300px;
        }

        .DietTable {
            width: 100%;
        }

            .DietTable tbody tr td {
                font-size: 12px;
            }

        .table-left-td-header {
            background: #d2f1f9;
        }

        .TableData td {
            font-size: 13px;
        }

        .table-right-td th {
            background: #9fd3d9;
            color: grey;
        }

        .PMARselected {
            color: #157d1b !important;
        }

        .PMARToday {
            font-size: 12px;
        }

        .LockClass > input {
            padding: 0;
            cursor: pointer;
            display: none;
        }

            .LockClass > input + img {
                cursor: pointer;
            }

            .LockClass > input:checked + img {
                display: none;
            }

        .advbootstrap {
            border-radius: 15px;
        }

        .mylabelheight {
            height: 115px;
            border-radius: 1.25rem;
        }

        .mylabelheight1 {
            height: 76px;
            border-radius: 0.25rem;
        }

        .AutoAddImg > input {
            padding: 0;
            cursor: pointer;
            display: none;
        }

            .AutoAddImg > input + img {
                cursor: pointer;
            }

            .AutoAddImg > input:checked + img {
                display: none;
            }

        .vtimelineTop {
            padding-left: 35px;
            margin-top: 0px;
            border-radius: 15px;
        }

        .ErsDivvtimelinecount {
            position: absolute;
            left: 60px;
            top: 62px;
            line-height: 0px;
            background: #f0f0f0;
            color: #fff;
            width: 28px;
            height: 28px;
            text-align: center;
            font-size: 12px;
        }

        .ErsvtimelineUl {
            padding-top: 30px !important;
            padding-bottom: 0px !important;
            margin-left: -35px !important;
        }

        .ErsvtimelineTable > tbody > tr > td {
        }

        .ErsvtimelineTableTd {
            width: 100%;
            border-bottom: 1px solid #ccc;
            vertical-align: top;
        }

        .ErsvtimelineTableLi {
            position: relative;
            margin-bottom: 20px;
            list-style-type: none;
            margin-left: -33px;
        }

        .loader1 {
            border: 3px solid #f3f3f3;
            border-radius: 50%;
            border-top: 3px solid #636363;
            width: 20px;
            position: absolute;
            margin-left: 50px;
            top: 2px;
            height: 20px;
            -webkit-animation: spin 2s linear infinite; /* Safari */
            animation: spin 2s linear infinite;
        }

        /* Safari */
        @-webkit-keyframes spin {
            0% {
                -webkit-transform: rotate(0deg);
            }

            100% {
                -webkit-transform: rotate(360deg);
            }
        }

        @keyframes spin {
            0% {
                transform: rotate(0deg);
            }

            100% {
                transform: rotate(360deg);
            }
        }

        .table-right-td-PreviousPresc thead tr th {
            position: sticky;
            background: #9fd3d9;
            top: 0;
        }

        .ViewRequestList {
            padding: 0px;
            width: 20px;
            margin: 0px;
        }

            .ViewRequestList > li {
                border-bottom: 0.5px solid #dcdcdc;
                line-height: 1.3rem;
                letter-spacing: 1px;
            }

                .ViewRequestList > li > a {
                    color: black;
                    letter-spacing: 1px;
                    font-weight: 600;
                    cursor: pointer;
                }

                .ViewRequestList > li:hover {
                    background: #e3e3e3e6;
                    letter-spacing: 1px;
                    font-weight: 600;
                }

                    .ViewRequestList > li:hover > a {
                        color: black;
                        letter-spacing: 1px;
                        font-weight: 600;
                    }

        .table-right-td-selected > thead > tr > th {
            background: #9fd3d9;
        }

        .ReqPresblock {
            text-align: unset !important;
            vertical-align: top !important;
            padding: 0px !important;
        }

        .EMRPrescriTable > tbody > tr:hover {
            background: white !important;
        }

        .ReqPresblock table {
            margin: 0px;
            height: 100%;
            word-break: break-word;
            width: 7ch !important;
        }

            .ReqPresblock table tr td {
            }

        .tab-header {
            background: #d2f1f9;
        }

        .literal-list-group {
            display: none !important;
        }

        .dd__body {
            min-width: max-content;
            max-width: unset;
        }

        .dd__container {
            min-width: max-content;
            max-width: unset;
        }

        .ErsvtimelineTableLi1 {
            float: left;
            margin-bottom: 20px;
            margin-right: 22px;
            list-style-type: none;
            margin-left: -22px;
        }

        .timeline-table-view {
            border-left: 1px dashed #24aee0 !important;
        }

        .timeline-table-view-circle {
            background: #24aee0 !important;
        }

        .nexttimelineTop {
            width: 100% !important;
        }

        .card {
            overflow: hidden;
        }

            .card > div div ul {
                list-style-type: none;
                padding-left: 2rem;
            }

            .card > div div li {
            }

                .card > div div li > span {
                    -webkit-transition: all 0.3s ease-out;
                    -moz-transition: all 0.3s ease-out;
                    transition: all 0.7s ease-out;
                }

        a {
            font-size: larger !important;
            letter-spacing: 2px;
        }

        .emailItem {
            text-align: justify;
        }

        .contentDipslay {
            display: table-cell;
        }

        .chatList {
            margin-top: 2%;
            display: block;
            height: 200px;
            overflow-y: scroll;
            margin-right: -2rem;
            padding-right: 2rem;
        }

        .contentInner {
        }

        .imageInContent {
            width: 217px;
        }

        .buttonFullWidth {
            width: 100%;
        }

        .emailList {
            height: 22rem;
            overflow-y: scroll;

            padding-right: 2rem !important;
        }
    </style>
</head>
<body style="overflow-x: hidden">
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server"></asp:ScriptManager>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional">
            <Triggers>
                <asp:AsyncPostBackTrigger ControlID="btSave" EventName="Click" />
                <asp:AsyncPostBackTrigger ControlID="btnstop" EventName="ServerClick" />
                <asp:AsyncPostBackTrigger ControlID="btncancelreq" EventName="ServerClick" />
            </Triggers>
            <ContentTemplate>

                <div class="col-md-12 MDivHeight contentDipslay alert alert-info">

                    <div style="width: 80%; float: left">
                        <table style="width: 100%">
                            <tr>
                                <td style="width: 12%;">

                                    Start Date&nbsp&nbsp
                            <input type="text" id="txtstartDate" runat="server" class="Mandatory" name="txtstartdate" readonly="readonly" />
                                </td>
                                <td style="margin-right: 3%;">Requested Date&nbsp&nbsp
                            <input readonly="readonly" type="text" id="txtrequestedDate" runat="server" name="txtRequestDate" style="" />
                                </td>
                                <td style="">
                                    <p>
                                        <b style="">Request Remarks</b> <span style="color: red"></span>
                                        <span>
                                            <textarea name="txtremark" rows="5" id="txtremark" runat="server" style="width: 50%; resize: none" maxlength="1000"></textarea>
                                        </span>
                                    </p>
                                </td>

                            </tr>

                            <tr>
                                <td>
                                    <input type="hidden" id="hdnreqslno" runat="server" />
                                    <asp:Label ID="lblDate" runat="server"></asp:Label>
                                    <asp:Label ID="lblDescription" runat="server"></asp:Label></td>
                            </tr>


                        </table>

                        <div>
                        </div>
                        <div id="DivRightSelected" runat="server" class="LGBorder LGShadow" style="box-sizing: border-box">
                            <input type="hidden" id="hdncandrcslno" runat="server" />
                            <div style="overflow-y: auto;">
                                <asp:Repeater ID="rptPreviousPresc" runat="server">
                                    <HeaderTemplate>
                                        <table class="table-right-td-PreviousPresc" style="width: 59%; margin: 0px; text-align: center; table-layout: fixed; margin: 10px 0px 10px 10px; font-size: 12px;">
                                            <thead>
                                                <tr class="TableData">
                                                    <th style="text-align: left; position: sticky; top: 0"></th>
                                                    <th style="text-align: left; position: sticky; top: 0">Stopped Date
                                                    </th>
                                                    <th style="text-align: left; width: 40%; position: sticky; top: 0">Stopped Remark
                                                    </th>
                                                    <th style="text-align: left; position: sticky; top: 0">Requested Date
                                                    </th>
                                                    <th style="text-align: left; position: sticky; top: 0">Status
                                                    </th>
                                                    <th style="text-align: left; position: sticky; top: 0"></th>
                                                </tr>
                                            </thead>

                                            <tbody id="tbodyPrevPresc">
                                    </HeaderTemplate>

                                    <ItemTemplate>
                                        <tr class="TableData" id="trRow" runat="server">
                                            <td style="text-align: center">
                                                <%#Convert.ToString(Container.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture)%>
                                                <input type="hidden" id="hdnReqDate" runat="server" value='<%#Convert.ToString(Eval("REQDATE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                                <input type="hidden" id="hidstartDate" runat="server" value='<%#Convert.ToString(Eval("STARTDATE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                                <input type="hidden" id="hdnreqtype" runat="server" value='<%#Convert.ToString(Eval("DRC_REQSTATUS"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                            </td>
                                            <td style="word-break: break-word">
                                                <%#Convert.ToString(Eval("STARTDATE"), System.Globalization.CultureInfo.CurrentCulture)%>
                                            </td>
                                            <td style="white-space:normal;word-break:break-word;">
                                                <%#Convert.ToString(Eval("DRC_REQREMARKS"), System.Globalization.CultureInfo.CurrentCulture)%>
                                            </td>
                                            <td style="">
                                                <%#Convert.ToString(Eval("REQDATE"), System.Globalization.CultureInfo.CurrentCulture)%>
                                            </td>
                                            <td style="">
                                                <%#Convert.ToString(Eval("STATUS"), System.Globalization.CultureInfo.CurrentCulture)%>
                                                <input type="hidden" id="hdndrcslno" runat="server" value='<%#Convert.ToString(Eval("DRC_SLNO"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                            </td>
                                            <td style="">
                                                <asp:ImageButton ID="btnDel" runat="server" title="Clear" Style="padding: 0px; cursor: pointer;
                                                            top: 4px;" CssClass="NewButton" CommandArgument='<%#Convert.ToString(Eval("DRC_SLNO"), System.Globalization.CultureInfo.CurrentCulture)%>' ImageUrl="../Img/Clear.png" ToolTip="Stop Request" CommandName="DelRow" />
                                                <asp:ImageButton ID="btnstop" runat="server" title="Stop" Style="padding: 0px; width: 15px;
                                                            height: 15px; cursor: pointer; top: 4px;" CssClass="NewButton" CommandArgument='<%#Convert.ToString(Eval("DRC_SLNO"), System.Globalization.CultureInfo.CurrentCulture)%>' ImageUrl="../Img/Stop_Hand_Octagon.png" ToolTip="Stop Request" CommandName="StopReq" />
                                            </td>
                                        </tr>
                                    </ItemTemplate>


                                    <FooterTemplate>
                                                </tbody> </table>
                                            </FooterTemplate>
                                </asp:Repeater>
                            </div>
                        </div>
                        <div id="divstoprequest" runat="server" style="display: none; position: absolute;
                                    top: 30%; left: 30%; width: 40%; height: 33%; background-color: rgb(240, 240, 240);" class="LGBorder LGShadow">
                            <input type="button" id="btncancelreq" runat="server" style="display: none" />
                            <div>
                            Stop Date<input type="text" id="txtstopDate" runat="server" class="Mandatory" autocomplete="off" readonly="readonly" style="width: 100px; margin: 1px;" />

                            <p><b>Stop Remarks</b> <textarea name="txtstopremark" class="Mandatory" rows="3" id="txtstopremark" runat="server" style="width: 50%; margin-top: 2%;" maxlength="2000"></textarea></p>
                            <input id="btnstop" runat="server" type="button" class="NewButton" value="Request" style="width: 20%;" />
                    </div>
                </div>
                <div style='width: 30%; display: none; top: 30%; left: 35%; position: absolute' class="LGBorder LGShadow"
                    id="divCancelVisitMsgBox">
                    <input type="hidden" id="hdnCancelActionFor" runat="server" />
                    <table style="width: 100%">
                        <tr>
                            <td>
                                &nbsp;
				<input type="hidden" id="hdnChanged" runat="server" />
                                <div style="margin-bottom: 10px">
                                    <span>
                                        <img src="../Main_Icons/Warning.gif" />
                                    </span><span style='color: red; font-size: 15px;'>If Cancel your
                                        changes will be lost.</span>
                                </div>
                                <div style="margin-top: 5px" class="floatright cancel"
                                    id="btnCancelNo">
                                    <img src="../Img/Deletenew.png" />
                                </div>
                                <div class="floatright ok" id="btnCancelYes"
                                    style="margin-right: 10px;">
                                    <img src="../Img/Newok.png" />
                                </div>
                            </td>
                        </tr>
                    </table>
                </div>
                    </div>
                <asp:Button ID="btSave" runat="server" CssClass="NewButton" Text="Save & Continue [Alt+S]" Style="margin-right: 40px" />
            </div>
        </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
