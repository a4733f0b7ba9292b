<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="RadiologyRequestFormPreview.aspx.vb" Inherits="EMR_RadiologyRequestFormPreview" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/jquery.datetimepicker.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
</head>
<body>
    <form id="form1" runat="server">
    <div>
        <div id="divTools" class="tblReportTools" style="vertical-align: middle;">
            <div style='cursor: pointer; float: right; margin-right: 10px;'>
                <a href="javascript:window.print();">
                    <img src="../Img/Icon_Print.jpg" alt="Print" title="Print Report" style="border: none;"
                        id="imgPrint" runat="server" class="NewButton" /></a>
                <img id="imgbtnclose" alt="Close" title="Close" src="../img/Icon_Close.jpg" style="border: none;"
                    onclick="window.close();" class="NewButton" />
            </div>
        </div>
        <div id="previewPage" runat="server" style="width: 100%; margin-top: 100px">
            <table id="tblRadRequestForm" align="center" border="0" class="BodyText" width="900px"
                cellpadding="5" cellspacing="0" style="table-layout: fixed; margin-top: 0px;
                border-collapse: collapse">
                <tr>
                    <td style='width: 50%'>
                        <div id="divPtInfo" runat="server" class="LGShadow LGBorder Card LCard">
                        </div>
                    </td>
                    <td style='width: 50%'>
                        <div id="divAdmitDate" runat="server" class="LGShadow LGBorder Card RCard">
                        </div>
                    </td>
                </tr>
                <tr>
                    <td>
                        <div id="divClinicalIndication" runat="server" class="LGShadow LGBorder Card LCard">
                        </div>
                    </td>
                    <td>
                        <div id="divPateintConcent" runat="server" class="LGShadow LGBorder Card RCard">
                        </div>
                    </td>
                </tr>
                <tr>
                    <td>
                        <div id="divExamination" runat="server" class="LGShadow LGBorder Card LCard">
                        </div>
                    </td>
                    <td>
                        <div id="DivDoc" runat="server" class="LGShadow LGBorder Card RCard">
                        </div>
                    </td>
                </tr>
                <tr>
                    <td colspan='2'>
                        <div style="padding-right: 75px; margin-top: 15px;" id="divHospitalInfo" runat="server">
                        </div>
                    </td>
                </tr>
            </table>
            <div class="Clear">
            </div>
            <div style="width: 100%; margin-top: 20px">
                <div id="divPrintStat" runat="server" style="float: left">
                </div>
            </div>
        </div>
    </div>
    </form>
</body>
</html>
