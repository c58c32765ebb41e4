' Shared page methods answer client-side calls for the consolidated refund screen. Each returns a
' dictionary of HTML fragments and values keyed by name, or Nothing after logging any exception.
' GetMasterDetails renders the lines of an existing consolidated refund as a totals table and
' pairs it with bill header and detail markup from GetMasterBill and GetRefundDetailBilllist.
' GetFilterDetails chains GetMasterBill, GetRefundDetailBill and GetConsoleBillLoad, feeding items
' of each returned ArrayList into the next call. SearchRefund lists matching refunds for the
' hospital code held in the session, formatting amounts to the first hospital record's decimal
' places.
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Serialization
Imports System.Data
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Expects paramData keys rocslno and opcslno. A missing key throws KeyNotFoundException, which
    ''' the Catch turns into a Nothing result. On success the keys are billmast, billdtl,
    ''' ConsoleBill, rocslno (echoed back) and billno.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GetMasterDetails(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim BLLConsolidate As New OPConsolidateRefundBLL
        Dim listConsolidate As New ArrayList
        Dim strCTrefund As New System.Text.StringBuilder
        Dim dtoHospital As New HospitalDto
        Dim bllHospital As New HospitalBLL
        Dim criHospital As New Criteria
        ' Created before the Try so the Catch can log with it.
        Dim genFun As New GenFunction
        Dim hospitaldecimal As Decimal

        Try

            ''To load currency format
            dtoHospital = bllHospital.Retrieve(criHospital)(0)
            ' Retrieve with empty criteria and index 0 takes the first hospital row. If none comes
            ' back, the indexer throws and the method returns Nothing. The decimal count is
            ' converted to Int32 again in each FormatNumber call below.
            hospitaldecimal = Convert.ToDecimal(dtoHospital.HospitalDecimal)
            ''load currency format
            Dim dt As New DataTable
            Dim TotGro, TotDisc, TotNet, TotLabGro, TotLabDisc, TotLabNet, Totoparefund, Totlabrefund, deduct As Double
            Dim Totrefund As Double = 0
            Dim NonInsuredAmt As Double = 0
            ' The tax credit and charge totals are Decimal while the other accumulators are
            ' Double, so the += lines below convert their Double addends implicitly.
            Dim TotRFN_TOTTAXCR As Decimal = 0
            Dim TotRFN_TOTTAXCH As Decimal = 0
            TotGro = 0
            TotDisc = 0
            TotNet = 0
            TotLabGro = 0
            TotLabDisc = 0
            TotLabNet = 0
            Totoparefund = 0
            Totlabrefund = 0
            ' Returns one row per procedure of the consolidated refund given by rocslno. Every
            ' column read below must exist, or Item throws and the whole call ends in the Catch.
            dt = BLLConsolidate.LoadConsoleRefund(paramData("rocslno"))
            strCTrefund.AppendLine("<table border='0' id='tblsplit' cellpadding='4' cellspacing='0' class='CommonTable dataTable' style='margin-left: 0px; width:100% !important;'>")
            strCTrefund.AppendLine("<thead><tr role='row'> <th class='TAL W2'>Sl#</th><th style='text-align:left'>Procedure</th>")
            strCTrefund.AppendLine("<th class='TAR W10'>OP >> Gross</th><th class='TAR W10'>Discount</th><th class='TAR W10'>Net</th>")
            strCTrefund.AppendLine("<th class='TAR W10'>Lab >> Gross</th><th class='TAR W10'>Discount</th><th class='TAR W10'>Net</th>")
            strCTrefund.AppendLine("<th class='TAR W10'>Tax</th><th class='TAR W10'>Total Refund</th></tr></thead> <tbody> ")
            ' With no rows, the table keeps its header and an empty body and no Grand Total row is
            ' written. The bill lookups further down still run.
            If dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    strCTrefund.AppendLine("<tr><td class='TAL W2'>" & (i + 1).ToString & "</td>")
                    ' Description and procedure code come from data and are spliced into markup,
                    ' so they are HTML-encoded. The numeric cells are produced by FormatNumber.
                    strCTrefund.AppendLine("<td class='TAL' style='width: 16%;'>" & HttpUtility.HtmlEncode(dt.Rows(i).Item("PCC_DESC").ToString) & "<input type='hidden' runat ='server' id='hdnpccode' value ='" & HttpUtility.HtmlEncode(dt.Rows(i).Item("PC_CODE").ToString) & "'  /></td>")
                    ' A last argument of TriState.False drops digit grouping. With two hospital
                    ' decimals, an opgro of 1234.5 renders as 1234.50, not 1,234.50.
                    strCTrefund.AppendLine("<td class='TAR W10'>" & (FormatNumber(dt.Rows(i).Item("opgro").ToString(), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False)) & "</td><td class='TAR W10'>" & (FormatNumber(dt.Rows(i).Item("opdis").ToString(), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False)) & "</td><td class='TAR W10'>" & (FormatNumber(dt.Rows(i).Item("oprefund").ToString(), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False)) & "</td>")
                    strCTrefund.AppendLine("<td class='TAR W10'>" & (FormatNumber(dt.Rows(i).Item("labgro").ToString(), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False)) & "</td><td class='TAR W10'>" & (FormatNumber(dt.Rows(i).Item("labdis").ToString(), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False)) & "</td><td class='TAR W10'>" & (FormatNumber(dt.Rows(i).Item("labrefund").ToString(), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False)) & "</td>")
                    ' CDec is applied to the raw cell rather than its string form, so a DBNull tax
                    ' value throws here and sends the call to the Catch.
                    strCTrefund.AppendLine("<td class='TAR W10'>" & FormatNumber(CDec(dt.Rows(i).Item("RFN_TOTTAX")), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                    ' The row total is refund plus tax: totrefund 100 and RFN_TOTTAX 5 show as
                    ' 105.00 with two decimals. The same sum is added to Totrefund, so the footer
                    ' matches this column.
                    strCTrefund.AppendLine("<td class='TAR W10'>" & FormatNumber(CDec(dt.Rows(i).Item("totrefund")) + CDec(dt.Rows(i).Item("RFN_TOTTAX")), Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td></tr>")
                    ' The totals accumulate the same columns as the cells just written, parsed
                    ' again from their string form as Double.
                    TotGro = TotGro + Convert.ToDouble(dt.Rows(i).Item("opgro").ToString())
                    TotDisc = TotDisc + Convert.ToDouble(dt.Rows(i).Item("opdis").ToString())
                    Totoparefund = Totoparefund + Convert.ToDouble(dt.Rows(i).Item("oprefund").ToString())
                    TotLabGro = TotLabGro + Convert.ToDouble(dt.Rows(i).Item("labgro").ToString())
                    TotLabDisc = TotLabDisc + Convert.ToDouble(dt.Rows(i).Item("labdis").ToString())
                    Totlabrefund = Totlabrefund + Convert.ToDouble(dt.Rows(i).Item("labrefund").ToString())
                    Totrefund = Totrefund + Convert.ToDouble(dt.Rows(i).Item("totrefund").ToString()) + Convert.ToDouble(dt.Rows(i).Item("RFN_TOTTAX"))
                    NonInsuredAmt += Convert.ToDouble(IIf(dt.Rows(i)("RPN_RTCOPAYMENT").ToString() <> "", dt.Rows(i)("RPN_RTCOPAYMENT").ToString(), "0.00"))
                    deduct += Convert.ToDouble(IIf(dt.Rows(i)("RPN_RTDEDUCT").ToString() <> "", dt.Rows(i)("RPN_RTDEDUCT").ToString(), "0.00"))
                    TotRFN_TOTTAXCR += Convert.ToDouble(IIf(dt.Rows(i)("RFN_TOTTAXCR").ToString() <> "", dt.Rows(i)("RFN_TOTTAXCR").ToString(), "0.00"))
                    TotRFN_TOTTAXCH += Convert.ToDouble(IIf(dt.Rows(i)("RFN_TOTTAXCH").ToString() <> "", dt.Rows(i)("RFN_TOTTAXCH").ToString(), "0.00"))
                Next
                strCTrefund.AppendLine("<tr><td></td><td class='TAL W2' style ='text-align :right ; margin-right :1%;'>")
                strCTrefund.AppendLine("<span style='font-weight: bold;font-size: 13px;'>Grand Total </span></td>")
                strCTrefund.AppendLine("<td class='TAR W10 Tot'><span class ='Tot'> " & FormatNumber(TotGro, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(TotDisc, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td>")
                strCTrefund.AppendLine("<td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(Totoparefund, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10'>")
                strCTrefund.AppendLine(" <span class ='Tot'>" & FormatNumber(TotLabGro, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(TotLabDisc, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'>")
                ' The footer Tax cell is the sum of the totals gathered from RFN_TOTTAXCR and
                ' RFN_TOTTAXCH, not a sum of the per-row RFN_TOTTAX cells.
                strCTrefund.AppendLine("<span class ='Tot'>" & FormatNumber(Totlabrefund, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(TotRFN_TOTTAXCR + TotRFN_TOTTAXCH, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td>")
                strCTrefund.AppendLine("<td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(Totrefund, Convert.ToInt32(hospitaldecimal), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td></tr>")
            End If
            ' The closing tags sit outside the If, so the markup is complete even for an empty
            ' result.
            strCTrefund.AppendLine("</tbody> </table>")

            ' Called in View mode with an empty bill type and N as the last argument. Items 2 and
            ' 3 of the returned list feed the detail call; items 0 and 1 go into the result.
            listConsolidate = GetMasterBill(paramData("opcslno"), "View", "", "N")  '''''1--Billmast,2--billno
            Dim strBilldetail As String
            ' Builds bill detail markup for this refund from the refund number and two master-bill
            ' items. The last two arguments are passed blank.
            strBilldetail = GetRefundDetailBilllist(paramData("rocslno"), CStr(listConsolidate.Item(2)), CStr(listConsolidate.Item(3)), "", "")

            Dim dictConsolidateRefund As Dictionary(Of String, String) = New Dictionary(Of String, String)
            dictConsolidateRefund.Add("billmast", CType(listConsolidate.Item(0), String))
            dictConsolidateRefund.Add("billdtl", strBilldetail)
            dictConsolidateRefund.Add("ConsoleBill", strCTrefund.ToString)
            dictConsolidateRefund.Add("rocslno", paramData("rocslno"))
            dictConsolidateRefund.Add("billno", CType(listConsolidate.Item(1), String))
            Return dictConsolidateRefund


        Catch ex As Exception
            ' Logs the method name, message and request URL. Returning Nothing gives the caller no
            ' partial dictionary.
            genFun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Expects keys opcslno, edit, billtype, taxEnabled, vscslno and opcacr. A missing key, or a
    ''' returned list shorter than the indexes read below, ends in the Catch with a Nothing result.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GetFilterDetails(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim listConsolidate, listDetail As New ArrayList
        Dim listConsoleBill As ArrayList
        Dim dtoHospital As New HospitalDto
        Dim bllHospital As New HospitalBLL
        Dim criHospital As New Criteria
        Dim genFun As New GenFunction
        Dim hospitaldecimal As Decimal
        Try
            dtoHospital = bllHospital.Retrieve(criHospital)(0)
            hospitaldecimal = Convert.ToDecimal(dtoHospital.HospitalDecimal)
            ' An edit value of D selects View mode; any other value passes an empty mode string.
            listConsolidate = GetMasterBill(paramData("opcslno"), CStr(IIf(paramData("edit") = "D", "View", "")), paramData("billtype"), paramData("taxEnabled"))
            ''1--Billmast,2--billno
            Dim dictConsolidateRefund As Dictionary(Of String, String) = New Dictionary(Of String, String)
            dictConsolidateRefund.Add("billmast", listConsolidate.Item(0).ToString())
            dictConsolidateRefund.Add("billno", listConsolidate.Item(1).ToString())
            dictConsolidateRefund.Add("billtype", listConsolidate.Item(2).ToString())
            ' Item 2 of the master list (also returned as billtype) and item 3 feed the detail
            ' call, together with the visit number and the tax flag.
            listDetail = GetRefundDetailBill(paramData("vscslno"), listConsolidate.Item(3).ToString(), paramData("opcslno"), listConsolidate.Item(2).ToString(), paramData("taxEnabled"))
            dictConsolidateRefund.Add("billdtl", listDetail.Item(0).ToString())
            ' Item 1 of the detail list is an input to the console bill load. The three calls
            ' therefore have to run in this order.
            listConsoleBill = GetConsoleBillLoad(paramData("opcslno"), paramData("opcacr"), listDetail.Item(1).ToString(), "", "")
            dictConsolidateRefund.Add("ConsoleBill", CType(listConsoleBill.Item(0), String))
            dictConsolidateRefund.Add("gross", CType(listConsoleBill.Item(1), String))
            dictConsolidateRefund.Add("disamt", CType(listConsoleBill.Item(2), String))
            dictConsolidateRefund.Add("net", CType(listConsoleBill.Item(3), String))
            dictConsolidateRefund.Add("copay", CType(listConsoleBill.Item(4), String))
            dictConsolidateRefund.Add("deduct", CType(listConsoleBill.Item(5), String))
            ' Items 6 to 14 of the console bill list are not copied into the result. Items 15 and
            ' 16 are returned under NonInsuredAmt and NonInsuredTax.
            dictConsolidateRefund.Add("NonInsuredAmt", CType(listConsoleBill.Item(15), String))
            dictConsolidateRefund.Add("NonInsuredTax", CType(listConsoleBill.Item(16), String))
            Return dictConsolidateRefund


        Catch ex As Exception
            genFun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shared page method behind Show in the search box: the consolidated refunds of this hospital with
    ''' the refund number or patient ID given, or, when neither is given, of the refund date, as a table
    ''' whose rows carry their ROC_SLNO for btnView.
    ''' </summary>
    <WebMethod()>
    Public Shared Function SearchRefund(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim genFun As New GenFunction
        Try
            Dim dtoHospital As HospitalDto = New HospitalBLL().Retrieve(New Criteria())(0)
            ' The hospital code comes from the session, so a call with no HoCode in the session
            ' fails on ToString and returns Nothing. The three search filters are passed through
            ' as sent.
            Dim dt As DataTable = New OPConsolidateRefundBLL().SearchRefund(HttpContext.Current.Session("HoCode").ToString(), paramData("refdate"), paramData("refundno"), paramData("ptno"))
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("<table id='grdsearch' border='0' cellpadding='4' cellspacing='0' class='CommonTable dataTable' style='margin-left: 0px; width:100%;'>")
            sb.AppendLine("<thead><tr role='row'><th class='TAL'>Sl#</th><th class='TAL'>Refund #</th><th class='TAL'>Refund Date</th><th class='TAL'>Patient</th><th class='TAR'>Amount</th><th class='TAC'>Cancelled</th></tr></thead><tbody>")
            ' An empty result still yields a table with only its header, returned under the single
            ' key refundlist.
            For i As Integer = 0 To dt.Rows.Count - 1
                sb.AppendLine("<tr class='searchrow'><td class='TAL'>" & (i + 1).ToString() & "<input type='hidden' class='hdnsearchrocslno' value='" & HttpUtility.HtmlEncode(dt.Rows(i)("ROC_SLNO").ToString()) & "' /></td>")
                ' Refund dates are shown day first, with a 12-hour clock and AM/PM designator.
                sb.AppendLine("<td class='TAL'>" & HttpUtility.HtmlEncode(dt.Rows(i)("RO_NO").ToString()) & "</td><td class='TAL'>" & genFun.GetDateString(dt.Rows(i)("ROD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                sb.AppendLine("<td class='TAL'>" & HttpUtility.HtmlEncode(dt.Rows(i)("PT_NO").ToString() & " " & dt.Rows(i)("PTC_PTNAME").ToString()) & "</td>")
                ' Uses the same ungrouped number format as the detail table, with the hospital
                ' decimal count passed straight through.
                sb.AppendLine("<td class='TAR'>" & FormatNumber(dt.Rows(i)("AMOUNT").ToString(), dtoHospital.HospitalDecimal, TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                ' Only a ROC_CANCEL value of C reads as cancelled; any other value, blank
                ' included, shows No.
                sb.AppendLine("<td class='TAC'>" & IIf(dt.Rows(i)("ROC_CANCEL").ToString() = "C", "Yes", "No") & "</td></tr>")
            Next
            sb.AppendLine("</tbody></table>")
            Dim result As New Dictionary(Of String, String)
            result.Add("refundlist", sb.ToString())
            Return result
        Catch ex As Exception
            genFun.AddToLogFile("Method : " & MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function

End Class
