Imports System.IO
Imports System.Web.Services
Imports System.Data
Imports System.Data.SqlClient
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Text
Imports System.Web.SessionState
Imports System.Web

Partial Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds the refund detail table for one bill as an HTML string and returns a two-item
    ''' ArrayList: the HTML, then the refund serial lists. It returns Nothing if anything fails. A
    ''' type other than "OP" or "LR" writes only the table's opening and closing markup, with no
    ''' header row and no body rows.
    ''' </summary>
    Public Shared Function GetRefundDetailBill(ByVal vscslno As String, ByVal billno As String, ByVal opcslno As String, ByVal type As String, Optional ByVal taxEnabled As String = "N") As ArrayList
        Dim lvList As New ArrayList
        Dim ds As DataTable
        Dim dtDetail As DataTable
        Dim consolidateBll As New OPConsolidateRefundBLL
        Dim sbdoc As New StringBuilder
        ' Both serial lists start as the two-character text of a pair of single quotes. This text
        ' also marks a list that has no serial yet. If no refund row of that mode exists, the text
        ' stays as it is and is passed on and returned unchanged.
        Dim i As Integer, lsrfslno As String = "''", lsrlslno As String = "''"
        Dim decimald As Decimal
        Dim objHospitalBLL As HospitalBLL
        Dim objHospitalDto As HospitalDto
        Dim objCriteria As Criteria
        Dim objGenFunc As GenFunction
        objHospitalDto = New HospitalDto
        objHospitalBLL = New HospitalBLL
        objCriteria = New Criteria
        objGenFunc = New GenFunction
        Try
            ' Only the first hospital record is used. If no record comes back, indexing throws and
            ' the catch block returns Nothing.
            objHospitalDto = objHospitalBLL.Retrieve(objCriteria)(0)
            ' The hospital's decimal setting becomes the digits after the point for most amounts
            ' through CInt below. For example, 3 formats 1234.5 as 1,234.500 under a culture that
            ' groups with commas.
            decimald = objHospitalDto.HospitalDecimal
            ' Each refund row for vscslno is sorted by its billmode into one of two quoted,
            ' comma-separated serial lists. OP detail queries use the list built from RP rows, and
            ' LR detail queries use the list built from BL rows.
            ds = consolidateBll.GetRefundDetails(vscslno)
            If ds.Rows.Count > 0 Then
                For i = 0 To ds.Rows.Count - 1
                    Dim billmode As String = ds.Rows(i)("billmode").ToString()
                    ' Rows whose billmode is neither "RP" nor "BL" add to neither list.
                    If (billmode = "RP") Then
                        ' The first serial replaces the starting text, and later serials are
                        ' appended after a comma. For example, RP serials 5 and 9 give '5','9'.
                        If lsrfslno = "''" Then
                            lsrfslno = "'" & ds.Rows(i)("RFC_SLNO").ToString() & "'"
                        Else
                            lsrfslno = lsrfslno & ",'" & ds.Rows(i)("RFC_SLNO").ToString() & "'"
                        End If
                    ElseIf (billmode = "BL") Then
                        If lsrlslno = "''" Then
                            lsrlslno = "'" & ds.Rows(i)("RFC_SLNO").ToString() & "'"
                        Else
                            lsrlslno = lsrlslno & ",'" & ds.Rows(i)("RFC_SLNO").ToString() & "'"
                        End If
                    End If
                Next
            End If

            sbdoc.AppendLine("<table id='grdrefundbill' runat='server' border='0' cellpadding='4' cellspacing='0' class='CommonTable dataTable' Style = 'margin-left: 0px; width:100%;' > ")
            sbdoc.AppendLine("<thead>")
            ' The type picks both the header layout and the detail query. Each header is written
            ' to match the cells its rows emit, including the three tax columns gated by the same
            ' flag.
            Select Case type
                Case "OP"
                    sbdoc.AppendLine("<tr role='row'><th class='TAL'>Sl#</th><th class='TAL'>Refund #</th>")
                    sbdoc.AppendLine("<th class='TAL'>Refund Date</th><th class='TAL'>Procedure</th>")
                    sbdoc.AppendLine("<th class='TAL'>Doctor</th><th class='TAR'>Refund Amt</th><th class='TAR'>Disc %</th>")

                    sbdoc.AppendLine("<th class='TAR'>Discount</th><th class='TAR'>Net Refund</th>")

                    sbdoc.AppendLine("<th class='TAR'>Copayment</th><th class='TAR'>Deduct</th>")
                    ' Any flag value other than "N" adds three tax headers, matching the three tax
                    ' cells written per row below.
                    If (taxEnabled <> "N") Then
                        sbdoc.AppendLine("<th class='TAR'>Tax %</th><th class='TAR'>Tax-Cash</th><th class='TAR'>Tax-Credit</th>")
                    End If
                    sbdoc.AppendLine("<th class='TAC'>Insured</th>")
                    sbdoc.AppendLine("</tr></thead><tbody>")
                    ' OP details are read with the RP serial list, the bill number and opcslno.
                    ' The BL list plays no part in this branch.
                    dtDetail = consolidateBll.GetRefundreceiptDetail(lsrfslno, billno, opcslno)
                    If dtDetail.Rows.Count > 0 Then
                        For j As Integer = 0 To dtDetail.Rows.Count - 1
                            ' Numbering restarts at 1 for each table, independent of the serial
                            ' values.
                            sbdoc.AppendLine("<tr> <td class='TAL'>" & (j + 1).ToString & "</td>")
                            sbdoc.AppendLine("<td class='TAL'>" & dtDetail.Rows(j)("RF_NO").ToString())
                            ' The hidden input carries the row's refund serial. Every row repeats
                            ' the same id.
                            sbdoc.AppendLine("<input type='hidden' runat ='server' id='hdnrfslno' value ='" & dtDetail.Rows(j)("RFC_SLNO").ToString & "' /></td>")
                            sbdoc.AppendLine("<td class='TAL'>" & objGenFunc.GetDateString(dtDetail.Rows(j)("RFD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            sbdoc.AppendLine("<td class='TAL' style='width:30%;white-space:normal'><div style='text-overflow: ellipsis; overflow: hidden; float: left'>" & dtDetail.Rows(j)("PDC_DESC").ToString & "</div></td>")
                            sbdoc.AppendLine("<td class='TAL'>" & dtDetail.Rows(j)("DOC_NAME").ToString & "</td>")
                            ' TriState.False drops the leading zero before the point. For example,
                            ' 0.5 with two decimals shows as .50.
                            sbdoc.AppendLine(" <td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("RPN_GROAMT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            ' The discount percent always shows two decimals, whatever the
                            ' hospital's decimal setting is.
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("RPN_DISPER").ToString(), 2, , , TriState.False) & "</td>")
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("RPN_DISAMT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            sbdoc.AppendLine(" <td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("RPN_NETAMT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("RPN_RTCOPAYMENT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            sbdoc.AppendLine(" <td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("RPN_RTDEDUCT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            If (taxEnabled <> "N") Then
                                sbdoc.AppendLine(" <td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("Rfn_Taxper").ToString(), 2, , , TriState.False) & "</td>")
                                sbdoc.AppendLine(" <td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("Rfn_Tottaxch").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                                sbdoc.AppendLine(" <td class='TAR'>" & FormatNumber(dtDetail.Rows(j)("Rfn_Tottaxcr").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            End If
                            ' Only the exact text "Y" shows the umbrella icon. Any other value,
                            ' including a null column, gets an empty cell, so every row keeps the
                            ' same cell count.
                            If dtDetail.Rows(j)("RPC_SCHEME").ToString = "Y" Then
                                sbdoc.AppendLine(" <td class='TAC'>  <img src='../Img/umbrella.png'></img></td> </tr>")
                            Else
                                sbdoc.AppendLine(" <td class='TAC'></td> </tr>")
                            End If
                        Next
                    End If
                ' The LR layout replaces the Doctor column with Qty and Rate. Its cell order below
                ' follows this header order.
                Case "LR"
                    sbdoc.AppendLine("<tr role='row'><th class='TAL'>Sl#</th><th class='TAL'> Refund #</th>")
                    sbdoc.AppendLine("<th class='TAL'> Refund Date</th><th class='TAL'>Procedure</th>")
                    sbdoc.AppendLine("<th class='TAR'>Qty</th><th class='TAR'>Rate</th><th class='TAR'>Disc %</th>")
                    sbdoc.AppendLine("<th class='TAR'>Discount</th><th class='TAR'>Refund Amt</th>")
                    sbdoc.AppendLine("<th class='TAR'>Copayment</th><th class='TAR'>Deduct</th>")
                    If (taxEnabled <> "N") Then
                        sbdoc.AppendLine("<th class='TAR'>Tax %</th><th class='TAR'>Tax-Cash</th><th class='TAR'>Tax-Credit</th>")
                    End If
                    sbdoc.AppendLine("<th class='TAC'>Insured</th></tr></thead><tbody>")
                    ' LR details are read with the BL serial list. The RP list is not used here.
                    dtDetail = consolidateBll.GetRefundBillDetail(lsrlslno, billno, opcslno)
                    If dtDetail.Rows.Count > 0 Then
                        For k As Integer = 0 To dtDetail.Rows.Count - 1
                            sbdoc.AppendLine("<tr> <td class='TAL'>" & (k + 1).ToString & "</td><td class='TAL'>" & dtDetail.Rows(k)("RF_NO").ToString)
                            sbdoc.AppendLine("<input type='hidden' runat ='server' id='hdnrfslno' value ='" + dtDetail.Rows(k)("RFC_SLNO").ToString + "'  /></td>")
                            sbdoc.AppendLine("<td class='TAL'>" & objGenFunc.GetDateString(dtDetail.Rows(k)("RFD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            sbdoc.AppendLine("<td class='TAL' style='width:30%;white-space:normal'><div style='text-overflow: ellipsis; overflow: hidden; float: left'>" & dtDetail.Rows(k)("PDC_DESC").ToString & "</div></td>")
                            ' Quantity is written as the raw column text, with no number
                            ' formatting.
                            sbdoc.AppendLine("<td class='TAR'>" & dtDetail.Rows(k)("rfn_qty").ToString & "</td>")
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("PDN_RATE").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            ' This call passes no leading-digit option, so a value under 1 follows
                            ' the default setting rather than the TriState.False used by the
                            ' neighbouring cells.
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("BMN_DISPER").ToString(), 2) & "</td>")
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("rfN_DISAMT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("rfN_NETAMT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("RPN_RTCOPAYMENT").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                            sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("RPN_RTDEDUCT").ToString, CInt(decimald), , , TriState.False) & "</td>")
                            If (taxEnabled <> "N") Then
                                sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("Rfn_Taxper").ToString(), 2, , , TriState.False) & "</td>")
                                sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("Rfn_Tottaxch").ToString(), CInt(decimald), , , TriState.False) & "</td>")
                                sbdoc.AppendLine("<td class='TAR'>" & FormatNumber(dtDetail.Rows(k)("Rfn_Tottaxcr").ToString, CInt(decimald), , , TriState.False) & "</td>")
                            End If
                            If dtDetail.Rows(k)("RPC_SCHEME").ToString = "Y" Then
                                sbdoc.AppendLine(" <td class='TAC'>  <img src='../Img/umbrella.png'></img></td> </tr>")
                            Else
                                sbdoc.AppendLine(" <td class='TAC'></td> </tr>")
                            End If
                        Next
                    End If

            End Select
            sbdoc.AppendLine("</tbody></table>")

            ' Callers read the items by position: the HTML first, then the serial text.
            lvList.Add(sbdoc.ToString)
            ' Both lists are joined with a comma. For example, RP serial 5 and no BL rows give
            ' '5','' as the text.
            lvList.Add(lsrfslno & "," & lsrlslno)

            Return lvList
        Catch ex As Exception
            ' The method name, the exception message and the request URL are logged. The caller
            ' then gets Nothing instead of the list and has to handle that case.
            objGenFunc.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function

End Class
