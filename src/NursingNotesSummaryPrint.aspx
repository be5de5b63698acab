<%@ Page AutoEventWireup="false" Inherits="NS_NursingNotesSummaryPrint" %>
<!DOCTYPE html>
<html>
<head><title>Nursing Notes Summary</title></head>
<body>
    <form id="frmPrintPreview" runat="server">
        <div id="PrintAreaDiv" runat="server">
            <h3><span id="spTitle" runat="server"></span></h3>
            <div id="divLbl_pId" runat="server"></div>
            <div id="divLbl_IpNo" runat="server"></div>
            <div id="div_Doctor" runat="server"></div>
            <div id="divLbl_PatientName" runat="server"></div>
            <div id="divLbl_AdmitDate" runat="server"></div>
            <div id="divLbl_BedNo" runat="server"></div>
            <div id="Div_Entry" runat="server"></div>
        </div>
    </form>
</body>
</html>
