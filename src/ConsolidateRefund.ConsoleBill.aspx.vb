' Builds the consolidated outpatient refund breakdown for the page's client script.
' GetConsoleReload reads the request dictionary, calls GetConsoleBillLoad, and turns its
' positional ArrayList into named string entries. GetConsoleBillLoad fetches refund rows through
' OPConsolidateRefundBLL. It renders them as an HTML table with a grand-total row, formatted to
' the hospital's decimal setting, and sums gross, discount, net, insurance shares and
' charge/credit tax splits. GetDetil picks one of two bill-detail builders depending on whether
' rocslno is empty. The ArrayList index order is the only link between the builder and
' GetConsoleReload, so the two must change together.
#Region "NameSpace"

Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.Services
Imports System.Text
Imports System.IO
Imports System.Collections.Generic
#End Region

Partial Public Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page

#Region "Function Definition"

    ''' <summary>
    ''' Returns a 17-item ArrayList. Index 0 is the HTML table. Then come totgro, totdis, net,
    ''' copay, deduct, credit, patient pay, row count, charge tax, credit tax, the four tax splits
    ''' (1ch, 2ch, 1cr, 2cr), and the non-insured amount and tax. With no rows it still returns a
    ''' header-only table and all zeros. On any exception it logs and returns Nothing.
    ''' </summary>
    Public Shared Function GetConsoleBillLoad(ByVal opcslno As String, ByVal refundtype As String, refslno As String, Optional ScCode As String = "", Optional InsSlno As String = "") As ArrayList
        Dim totopgro As Double = 0.0
        Dim totopdis As Double = 0.0
        Dim totoprefund As Double = 0.0
        Dim totlabgro As Double = 0.0
        Dim totlabdis As Double = 0.0
        Dim totlabrefund As Double = 0.0
        Dim COPAY As Double = 0.0
        Dim DEDUCT As Double = 0.0
        Dim NONINSUREDAMOUNT As Double = 0.0
        Dim NONINSUREDTAX As Double = 0.0
        Dim credit As Double = 0.0
        Dim patientpay As Double = 0.0
        Dim totgro As Double = 0.0
        Dim totdis As Double = 0.0
        Dim totrefund As Double = 0.0
        Dim arrConsoleBill As New ArrayList()
        Dim Total As Double = 0.0
        Dim opbillprint As New OPConsolidateRefundBLL
        Dim tblsplit As New StringBuilder()
        Dim dtm As New DataTable
        Dim dtReload As New DataTable
        Dim rowcount As Integer = 0
        Dim GrandTax As Double = 0
        Dim hospDto As New HospitalDto()
        Dim hospBLL As New HospitalBLL()
        Dim _hospCriteria As New Criteria()
        Dim tottaxch As Decimal = 0.00
        Dim tottaxcr As Decimal = 0.00
        Dim tottaxsplit1ch As Decimal = 0.00
        Dim tottaxsplit1cr As Decimal = 0.00
        Dim tottaxsplit2ch As Decimal = 0.00
        Dim tottaxsplit2cr As Decimal = 0.00
        Dim genFun As New GenFunction
        ' Holds the hospital decimal-place setting. Every FormatNumber call below passes
        ' CInt(Decimalplace) as its digit count, so table cells and totals share one precision.
        Dim Decimalplace As Decimal
        Try

            ' Only the first hospital record from an empty Criteria is used, and its
            ' HospitalDecimal drives all number formatting.
            hospDto = hospBLL.Retrieve(_hospCriteria)(0)
            Decimalplace = Convert.ToDecimal(hospDto.HospitalDecimal)
            ' The header defines ten columns: serial, procedure, three OP columns, three lab
            ' columns, tax and total refund. Each body row and the grand-total row must emit
            ' exactly ten cells to stay aligned.
            tblsplit.AppendLine("<table border='0' id='tblsplit' cellpadding='4' cellspacing='0' class='CommonTable dataTable' style='margin-left: 0px; width:100% !important;'>")
            tblsplit.AppendLine("<thead><tr role='row'> <th class='TAL W2'>Sl#</th><th style='text-align:left'>Procedure</th>")
            tblsplit.AppendLine("<th class='TAR W10'>OP >> Gross</th><th class='TAR W10'>Discount</th><th class='TAR W10'>Net</th>")
            tblsplit.AppendLine("<th class='TAR W10'>Lab >> Gross</th><th class='TAR W10'>Discount</th><th class='TAR W10'>Net</th>")
            tblsplit.AppendLine("<th class='TAR W10'>Tax</th><th class='TAR W10'>Total Refund</th></tr></thead> <tbody> ")
            ' refundtype goes to the data layer here and is also tested again below to choose how
            ' tax is split between charge and credit.
            dtReload = opbillprint.GetRefundConsoleReLoad(opcslno, refundtype)
            ' rowcount is both the guard for building the body and the value returned at index 8.
            ' Zero rows skip the body and the grand-total row entirely.
            If dtReload.Rows.Count > 0 Then
                rowcount = dtReload.Rows.Count()
            End If
            If rowcount > 0 Then

                If dtReload.Rows.Count > 0 Then

                    For i As Integer = 0 To dtReload.Rows.Count() - 1
                        tblsplit.AppendLine("<tr><td class='TAL W2'>" & (i + 1).ToString() & "</td>")

                        ' Both the description and the hidden PC_CODE value are HTML-encoded, so
                        ' characters such as < and & in the data render as text.
                        tblsplit.AppendLine("<td class='TAL' style='width: 16%;'>" & HttpUtility.HtmlEncode(dtReload.Rows(i)("PCC_DESC").ToString()) & "<input type='hidden' runat ='server' id='hdnpccode' value ='" + HttpUtility.HtmlEncode(dtReload.Rows(i)("PC_CODE").ToString()) & "'  /></td>")

                        ' TriState.False as the last argument turns off digit grouping. For
                        ' example, "1234.5" with two decimal places renders as "1234.50", with no
                        ' thousands separator.
                        tblsplit.AppendLine("<td class='TAR W10'>" & FormatNumber(dtReload.Rows(i)("opgro").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtReload.Rows(i)("opdis").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtReload.Rows(i)("oprefund").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                        tblsplit.AppendLine("<td class='TAR W10'> " & FormatNumber(dtReload.Rows(i)("labgro").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtReload.Rows(i)("labdis").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtReload.Rows(i)("labrefund").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                        ' The Tax cell shows both sides together. For example, Taxch 3 and Taxcr 2
                        ' display as 5.00.
                        tblsplit.AppendLine("<td class='TAR W10'>" & FormatNumber(CDec(dtReload.Rows(i)("Taxch").ToString()) + CDec(dtReload.Rows(i)("Taxcr").ToString()), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                        ' The row's total refund adds both taxes to the totrefund column. For
                        ' example, 100 + 3 + 2 displays 105.00, while the net columns to its left
                        ' exclude tax.
                        tblsplit.AppendLine("<td class='TAR W10'>" & FormatNumber(CDec(dtReload.Rows(i)("totrefund").ToString()) + CDec(dtReload.Rows(i)("Taxch").ToString()) + CDec(dtReload.Rows(i)("Taxcr").ToString()), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td></tr>")


                        ' These op, lab and totrefund columns have no blank-value fallback. A
                        ' blank value throws, already inside the FormatNumber calls above, and the
                        ' method then returns Nothing through the Catch.
                        totopgro = totopgro + Convert.ToDouble(dtReload.Rows(i)("opgro").ToString())
                        totopdis = totopdis + Convert.ToDouble(dtReload.Rows(i)("opdis").ToString())
                        totoprefund = totoprefund + Convert.ToDouble(dtReload.Rows(i)("oprefund").ToString())
                        totlabgro = totlabgro + Convert.ToDouble(dtReload.Rows(i)("labgro").ToString())
                        totlabdis = totlabdis + Convert.ToDouble(dtReload.Rows(i)("labdis").ToString())
                        totlabrefund = totlabrefund + Convert.ToDouble(dtReload.Rows(i)("labrefund").ToString())
                        totrefund = totrefund + Convert.ToDouble(dtReload.Rows(i)("totrefund").ToString())
                        ' GrandTax adds both tax sides for every row regardless of refund type. It
                        ' therefore equals tottaxch + tottaxcr in either branch below, because the
                        ' "R" branch only moves the charge share onto the credit side.
                        GrandTax = GrandTax + Convert.ToDouble(dtReload.Rows(i)("Taxch").ToString()) + Convert.ToDouble(dtReload.Rows(i)("Taxcr").ToString())
                        ' A blank insurance figure is replaced by "0.00", so missing copay,
                        ' deduct, non-insured, credit or patient-pay values count as zero instead
                        ' of throwing.
                        COPAY = COPAY + Convert.ToDouble(IIf(dtReload.Rows(i)("COPAYMENT").ToString() <> "", dtReload.Rows(i)("COPAYMENT").ToString(), "0.00"))
                        DEDUCT = DEDUCT + Convert.ToDouble(IIf(dtReload.Rows(i)("DEDUCT").ToString() <> "", dtReload.Rows(i)("DEDUCT").ToString(), "0.00"))
                        NONINSUREDAMOUNT = NONINSUREDAMOUNT + Convert.ToDouble(IIf(dtReload.Rows(i)("NONINSUREDAMOUNT").ToString() <> "", dtReload.Rows(i)("NONINSUREDAMOUNT").ToString(), "0.00"))
                        NONINSUREDTAX = NONINSUREDTAX + Convert.ToDouble(IIf(dtReload.Rows(i)("NONINSUREDTAX").ToString() <> "", dtReload.Rows(i)("NONINSUREDTAX").ToString(), "0.00"))
                        credit = credit + Convert.ToDouble(IIf(dtReload.Rows(i)("Credit").ToString() <> "", dtReload.Rows(i)("Credit").ToString(), "0.00"))
                        patientpay = patientpay + Convert.ToDouble(IIf(dtReload.Rows(i)("Ptpay").ToString() <> "", dtReload.Rows(i)("Ptpay").ToString(), "0.00"))
                        ' With no insurer, no scheme and refund type "R", all tax goes to the
                        ' credit side. Taxch and Taxcr both add to tottaxcr, Taxsplit1 ch and cr
                        ' both add to tottaxsplit1cr, and Taxsplit2 ch and cr both add to
                        ' tottaxsplit2cr. The charge-side sums stay zero.
                        If InsSlno = "" And ScCode = "" And refundtype = "R" Then
                            tottaxch = 0.00
                            tottaxcr = tottaxcr + dtReload.Rows(i)("Taxch") + dtReload.Rows(i)("Taxcr")
                            tottaxsplit1ch = 0.00
                            tottaxsplit2ch = 0.00
                            tottaxsplit1cr = tottaxsplit1cr + dtReload.Rows(i)("Taxsplit1ch") + dtReload.Rows(i)("Taxsplit1cr")
                            tottaxsplit2cr = tottaxsplit2cr + dtReload.Rows(i)("Taxsplit2ch") + dtReload.Rows(i)("Taxsplit2cr")
                        Else
                            ' Outside the "R" cash case, each tax column accumulates on its own
                            ' side, with blanks treated as zero. The Double results are converted
                            ' into the Decimal accumulators on assignment.
                            tottaxch = tottaxch + Convert.ToDouble(If(dtReload.Rows(i)("Taxch").ToString() <> "", dtReload.Rows(i)("Taxch").ToString(), "0.00"))
                            tottaxcr = tottaxcr + Convert.ToDouble(If(dtReload.Rows(i)("Taxcr").ToString() <> "", dtReload.Rows(i)("Taxcr").ToString(), "0.00"))
                            tottaxsplit1ch = tottaxsplit1ch + Convert.ToDouble(If(dtReload.Rows(i)("Taxsplit1ch").ToString() <> "", dtReload.Rows(i)("Taxsplit1ch").ToString(), "0.00"))
                            tottaxsplit2ch = tottaxsplit2ch + Convert.ToDouble(If(dtReload.Rows(i)("Taxsplit2ch").ToString() <> "", dtReload.Rows(i)("Taxsplit2ch").ToString(), "0.00"))
                            tottaxsplit1cr = tottaxsplit1cr + Convert.ToDouble(If(dtReload.Rows(i)("Taxsplit1cr").ToString() <> "", dtReload.Rows(i)("Taxsplit1cr").ToString(), "0.00"))
                            tottaxsplit2cr = tottaxsplit2cr + Convert.ToDouble(If(dtReload.Rows(i)("Taxsplit2cr").ToString() <> "", dtReload.Rows(i)("Taxsplit2cr").ToString(), "0.00"))
                        End If

                    Next
                ElseIf dtm.Rows.Count > 0 Then

                    For i As Integer = 0 To dtm.Rows.Count() - 1

                        tblsplit.AppendLine("<tr><td class='TAL W2'>" & (i + 1).ToString() & "</td>")


                        tblsplit.AppendLine("<td class='TAL' style='width: 16%;'>" & HttpUtility.HtmlEncode(dtm.Rows(i)("PCC_DESC").ToString()) & "<input type='hidden' runat ='server' id='hdnpccode' value ='" + HttpUtility.HtmlEncode(dtm.Rows(i)("PC_CODE").ToString()) & "'  /></td>")

                        tblsplit.AppendLine("<td class='TAR W10'>" & FormatNumber(dtm.Rows(i)("opgro").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtm.Rows(i)("opdis").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtm.Rows(i)("oprefund").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                        tblsplit.AppendLine("<td class='TAR W10'>" & FormatNumber(dtm.Rows(i)("labgro").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtm.Rows(i)("labdis").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td><td class='TAR W10'>" & FormatNumber(dtm.Rows(i)("labrefund").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                        tblsplit.AppendLine("<td class='TAR W10'>" & FormatNumber(0, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                        tblsplit.AppendLine("<td class='TAR W10'>" & FormatNumber(dtm.Rows(i)("totrefund").ToString(), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td></tr>")


                        totopgro = totopgro + Convert.ToDouble(dtm.Rows(i)("opgro").ToString())
                        totopdis = totopdis + Convert.ToDouble(dtm.Rows(i)("opdis").ToString())
                        totoprefund = totoprefund + Convert.ToDouble(dtm.Rows(i)("oprefund").ToString())
                        totlabgro = totlabgro + Convert.ToDouble(dtm.Rows(i)("labgro").ToString())
                        totlabdis = totlabdis + Convert.ToDouble(dtm.Rows(i)("labdis").ToString())
                        totlabrefund = totlabrefund + Convert.ToDouble(dtm.Rows(i)("labrefund").ToString())
                        totrefund = totrefund + Convert.ToDouble(dtm.Rows(i)("totrefund").ToString())

                    Next
                End If


                ' Net (Total) is the sum of the OP and lab net columns and excludes tax. For
                ' example, OP net 80 and lab net 20 give 100. It is not taken from the totrefund
                ' column.
                totgro = totopgro + totlabgro
                totdis = totopdis + totlabdis
                Total = totoprefund + totlabrefund

                ' The grand-total row keeps the ten-column layout: an empty serial cell, the
                ' label, then eight sums in header order.
                tblsplit.AppendLine("<tr><td></td><td class='TAL W2' style ='text-align :right ; margin-right :1%;'>")
                tblsplit.AppendLine("<span style='font-weight: bold;font-size: 13px;'>Grand Total </span></td><td class='TAR W10'>")
                tblsplit.AppendLine("<span class ='Tot'> " & FormatNumber(totopgro, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(totopdis, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td>")
                tblsplit.AppendLine("<td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(totoprefund, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'>")
                tblsplit.AppendLine(" <span class ='Tot'>" & FormatNumber(totlabgro, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(totlabdis, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'>")
                tblsplit.AppendLine("<span class ='Tot'>" & FormatNumber(totlabrefund, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td><td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber(GrandTax, CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td>")
                ' The last total cell mirrors the per-row rule. For example, totrefund 100 plus
                ' GrandTax 5 shows 105.00.
                tblsplit.AppendLine("<td class='TAR W10 Tot'><span class ='Tot'>" & FormatNumber((totrefund + GrandTax), CInt(Decimalplace), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</span></td></tr>")
            End If
            ' The table is closed whether or not any rows were written, so index 0 is always
            ' well-formed markup.
            tblsplit.AppendLine("</tbody> </table>")

            ' The order of these Add calls is the index contract that GetConsoleReload reads.
            ' Inserting or reordering an entry shifts every later key.
            arrConsoleBill.Add(tblsplit.ToString())

            arrConsoleBill.Add(totgro)

            arrConsoleBill.Add(totdis)

            arrConsoleBill.Add(Total)

            arrConsoleBill.Add(COPAY)

            arrConsoleBill.Add(DEDUCT)

            arrConsoleBill.Add(credit)

            arrConsoleBill.Add(patientpay)

            ' The row count is returned so the client can tell an empty refund (0) from one with
            ' lines.
            arrConsoleBill.Add(rowcount)

            arrConsoleBill.Add(tottaxch)
            arrConsoleBill.Add(tottaxcr)

            arrConsoleBill.Add(tottaxsplit1ch)

            arrConsoleBill.Add(tottaxsplit2ch)
            arrConsoleBill.Add(tottaxsplit1cr)
            arrConsoleBill.Add(tottaxsplit2cr)

            arrConsoleBill.Add(NONINSUREDAMOUNT)
            arrConsoleBill.Add(NONINSUREDTAX)


            Return arrConsoleBill

        Catch ex As Exception
            ' Logs the method name, message and request URL, and depends on HttpContext.Current
            ' being available. The caller gets Nothing rather than an exception.
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' A page method callable from client script. The paramData dictionary must contain a rocslno
    ''' key even when it is empty. A missing key throws KeyNotFoundException, which the Catch turns
    ''' into Nothing.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GetDetil(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim ReLoadData As New Dictionary(Of String, String)
        Dim arrBillDetail As New ArrayList()
        Dim genFun As New GenFunction
        Try

            ' An empty rocslno selects the first builder, which returns an ArrayList whose first
            ' two items become billdtl and rfslno. Otherwise the list builder returns a single
            ' string.
            If paramData("rocslno") = "" Then
                arrBillDetail = GetRefundDetailBill(paramData("visitslno"),
                                                 paramData("billslno"), paramData("opcslno"), paramData("billtype"),
                                                 paramData("taxEnabled"))
                ReLoadData.Add("billdtl", arrBillDetail(0))
                ReLoadData.Add("rfslno", arrBillDetail(1))
            Else
                ' Passes an empty string as the final argument. Its result alone fills billdtl.
                Dim billDetail As String = GetRefundDetailBilllist(paramData("rocslno"), paramData("billtype"), paramData("billslno"), paramData("taxEnabled"), "")
                ReLoadData.Add("billdtl", billDetail)
                ' Echoes the incoming rocslno so the response carries the same key the request
                ' used.
                ReLoadData.Add("rocslno", paramData("rocslno"))

            End If

            Return ReLoadData
        Catch ex As Exception
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' A page method. It requires the keys opcslno, opcacr, refslno, schemecode and insslno. opcacr
    ''' becomes refundtype, so "R" together with an empty schemecode and insslno selects the cash
    ''' tax branch in the builder.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GetConsoleReload(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)


        Dim ReLoadData As New Dictionary(Of String, String)
        Dim genFun As New GenFunction
        Try

            ' If the builder fails it returns Nothing, the indexing below throws, and this method
            ' also returns Nothing after logging.
            Dim arrConsoleBill As ArrayList = GetConsoleBillLoad(paramData("opcslno"), paramData("opcacr"), paramData("refslno"), paramData("schemecode"), paramData("insslno"))


            ' Each numeric ArrayList entry is stored as a string, so the client receives every
            ' amount as text.
            ReLoadData.Add("ConsoleBill", arrConsoleBill(0))
            ReLoadData.Add("gross", arrConsoleBill(1))
            ReLoadData.Add("disamt", arrConsoleBill(2))
            ReLoadData.Add("net", arrConsoleBill(3))
            ReLoadData.Add("copay", arrConsoleBill(4))
            ReLoadData.Add("deduct", arrConsoleBill(5))
            ' The credit sent back includes the credit-side tax. For example, credit 100 and
            ' tottaxcr 5 returns 105. In the "R" cash case this is where all the tax lands.
            ReLoadData.Add("credit", CDec(arrConsoleBill(6)) + CDec(arrConsoleBill(10)))
            ' Patient pay likewise includes the charge-side tax (index 9). It gets no tax when the
            ' "R" cash branch zeroes tottaxch.
            ReLoadData.Add("ptpay", CDec(arrConsoleBill(7)) + CDec(arrConsoleBill(9)))
            ' count is 0 when no refund rows exist, and in that case every amount is zero.
            ReLoadData.Add("count", arrConsoleBill(8))
            ReLoadData.Add("Taxch", arrConsoleBill(9))
            ReLoadData.Add("Taxcr", arrConsoleBill(10))
            ' Positions 11–14 map to Taxsplit1ch, Taxsplit2ch, Taxsplit1cr, Taxsplit2cr, matching
            ' the order in which the loop fills tottaxsplit1ch, tottaxsplit2ch, tottaxsplit1cr and
            ' tottaxsplit2cr.
            ReLoadData.Add("Taxsplit1ch", arrConsoleBill(11))
            ReLoadData.Add("Taxsplit2ch", arrConsoleBill(12))
            ReLoadData.Add("Taxsplit1cr", arrConsoleBill(13))
            ReLoadData.Add("Taxsplit2cr", arrConsoleBill(14))
            ' Echoes opcslno back so the client can match the response to its request.
            ReLoadData.Add("opcslno", paramData("opcslno"))
            ' Indexes 15 and 16 are the last two items the builder adds, the non-insured amount
            ' and its tax. Neither is folded into credit or patient pay.
            ReLoadData.Add("NonInsuredAmt", arrConsoleBill(15))
            ReLoadData.Add("NonInsuredTax", arrConsoleBill(16))


            Return ReLoadData
        Catch ex As Exception
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Returns Nothing after logging, so the client must handle an empty response.
            Return Nothing
        End Try
    End Function

#End Region

End Class
