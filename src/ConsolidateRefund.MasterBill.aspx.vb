' Renders an HTML table of the bills tied to one refund record, identified by opcslno, for a page
' that takes this markup as a string. GetMasterBill first reads the hospital's decimal setting. It
' then writes a header whose tax and action columns depend on its flags, and appends rows from the
' receipt master (OP), the bill master (LR) or both, in that order. The first row written is
' highlighted, and its bill number, serial and type are returned beside the markup so the caller
' knows which bill to start on. Any exception is logged and turns into a Nothing result.
Imports System.Web
Imports System.Web.UI
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Web.Services
Imports System.Globalization
Partial Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns an ArrayList of four entries in fixed order: the table markup, then the highlighted
    ''' row's bill number, its type ("OP" or "LR") and its serial. When no row is written, the last
    ''' three are empty strings. Comparisons are case-sensitive. A taxEnabled other than exactly
    ''' "N", including "", adds tax columns. An edit other than exactly "View" adds an action
    ''' column. A billtype other than "", "OP" or "LR" yields a header with an empty body.
    ''' </summary>
    Public Shared Function GetMasterBill(ByVal opcslno As String, Optional ByVal edit As String = "", Optional ByVal billtype As String = "", Optional ByVal taxEnabled As String = "N") As ArrayList
        Dim arrBill As New ArrayList
        Dim OPConsolidateRefundBLL As New OPConsolidateRefundBLL()
        Dim str As New StringBuilder
        ' rowset holds receipt-master rows and rowset1 bill-master rows; the combined branch reads
        ' rowset.Rows.Count when it numbers LR rows, so rowset must be filled first.
        Dim rowset, rowset1 As DataTable
        Dim billname As String = ""
        Dim billnumber As String = ""
        Dim billslno As String = ""
        Dim hospDto As New HospitalDto
        Dim hbll As New HospitalBLL
        Dim crit As New Criteria
        Dim funcs As New GenFunction
        Dim dec As Decimal
        Try
            ' Uses the first hospital record returned for a new Criteria with nothing set; if the
            ' list is empty, the index throws and the method ends in the catch with Nothing.
            hospDto = hbll.Retrieve(crit)(0)
            ' HospitalDecimal serves as the count of digits after the decimal point in every
            ' amount cell; Convert.ToInt32 rounds it, so a setting of 2 makes FormatNumber show
            ' 105 as 105.00.
            dec = Convert.ToDecimal(hospDto.HospitalDecimal)

            ' The runat attributes inside this string reach the browser as plain attributes,
            ' because markup built from a string creates no server controls, so nothing in this
            ' table is reachable from code-behind.
            str.AppendLine("<table id='grdbillmast' runat='server' border='0' cellpadding='4' cellspacing='0' class='CommonTable dataTable' Style = 'margin-left: 0px; width:100%;' > ")
            str.AppendLine("<thead>")
            str.AppendLine("<tr role='row'><th class='TAL'>Sl#</th><th class='TAL'>Bill #</th><th class='TAL'>Date</th>")
            str.AppendLine("<th class='TAC' style='width:2%'>Type</th><th class='TAR'>Gross Amt</th>")
            str.AppendLine("<th class='TAR'>Discount</th><th class='TAR'>Op Credit Refund</th>")
            str.AppendLine("<th class='TAR'>Net Amt</th><th class='TAR'>Deduct</th>")
            str.AppendLine("<th class='TAR'>Co-Payment</th>")
            ' Header and rows must have the same cell count: 13 base columns, plus 2 when
            ' taxEnabled is not "N", plus 1 when edit is not "View", so at most 16. A new column
            ' has to be added here and in all four row loops under the same condition.
            If taxEnabled <> "N" Then
                str.AppendLine("<th class='TAR'>Tax-Cash</th><th class='TAR'>Tax-Credit</th>")
            End If
            str.AppendLine("<th class='TAR'>Patient Payable</th>")
            str.AppendLine("<th class='TAR'>Credit Amt</th><th class='TAR'>Total Refund</th>")
            ' The header cell for the action column, like the rows' matching cell, is written only
            ' when edit is not "View".
            str.AppendLine(If(edit <> "View", "<th></th>", "") & "</tr></thead><tbody>")
            ' A non-empty billtype selects a single source; an empty one lists OP receipts
            ' followed by LR bills in one table.
            If billtype <> "" Then
                ' Fetched for any non-empty billtype, including "LR", though its rows are written
                ' only when billtype is "OP".
                rowset = OPConsolidateRefundBLL.Getreceiptmast(opcslno)
                If billtype = "OP" Then
                    If rowset.Rows.Count > 0 Then

                        For i As Integer = 0 To rowset.Rows.Count - 1
                            ' Only the first OP row gets the BGRed class, and its RP_NO and
                            ' RPC_SLNO become the returned bill number and serial.
                            If i = 0 Then

                                str.AppendLine("<tr class='BGRed'>")
                                billnumber = rowset.Rows(i)("RP_NO").ToString()
                                billslno = rowset.Rows(i)("RPC_SLNO").ToString()
                                billname = "OP"
                            Else
                                str.AppendLine("<tr>")
                            End If
                            ' The visible serial is the 1-based position in the loop; the same
                            ' hidden-input ids repeat on every row, each carrying that row's own
                            ' key values.
                            str.AppendLine("<td align='center'>" & (i + 1).ToString() & "<input type='hidden' runat ='server' id='hdnrpcslno' value ='" & rowset.Rows(i)("RPC_SLNO").ToString() & "'  /></td><td>" & rowset.Rows(i)("RP_NO").ToString() & "<input type='hidden' runat ='server' id='hdnblcode' value ='" & rowset.Rows(i)("BL_CODE").ToString() & "'  /> </td>")
                            ' CDate parses the text of the date using the current culture, then it
                            ' is rewritten in a fixed day-first 12-hour form with AM/PM, so a time
                            ' of 14:05:09 shows as 02:05:09 PM.
                            str.AppendLine("<td>" & CDate(rowset.Rows(i)("RPD_DATE").ToString()).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) & "<input type='hidden' runat ='server' id='hdncncode' value ='" & rowset.Rows(i)("CN_CODE").ToString() & "'  /></td>")
                            ' FormatNumber receives the ToString text of each field. A DBNull
                            ' field becomes an empty string, which cannot convert to a number, so
                            ' the call throws and the whole table is lost to the catch.
                            str.AppendLine("<td align='right'><span class='OPBill_data' title='OP Bill'>OP</span></td><td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_GROAMT").ToString(), Convert.ToInt32(dec)) & " </td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_DISAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_REFUNDOP").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_NETAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_totDEDUCT").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_totcopayment").ToString(), Convert.ToInt32(dec)) & "</td>")
                            If taxEnabled <> "N" Then
                                str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("Rpn_Tottaxch").ToString(), Convert.ToInt32(dec)) & "</td>")
                                str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("Rpn_Tottaxcr").ToString(), Convert.ToInt32(dec)) & "</td>")
                            End If
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_Ptpayable").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("rpn_credit").ToString(), Convert.ToInt32(dec)) & "</td>")

                            ' Total Refund is RPN_REFUND plus REFUNDTAX: with 100 and 5 and two
                            ' decimals it shows 105.00. CDec throws on a DBNull in either field.
                            str.AppendLine("<td align='right'>" & FormatNumber(CDec(rowset.Rows(i)("RPN_REFUND")) + (CDec(rowset.Rows(i)("REFUNDTAX"))).ToString, Convert.ToInt32(dec)) & " </td>")
                            ' In "View" mode no edit icon is rendered, and the header has no
                            ' action column.
                            If edit <> "View" Then
                                str.AppendLine("<td class='TAC'><img id='editmast' src='../img/AddMaster.png' class='NewButton' style='padding:2px; text-align:right;' /></td>")
                            End If
                        Next
                    End If
                End If

                ' Tested separately from the OP check, but the two values exclude each other, so
                ' at most one source is written in this branch.
                If billtype = "LR" Then

                    ' The LR rows come from the bill master for the same opcslno, with
                    ' BM/BMN-prefixed columns in place of the RP/RPN ones.
                    rowset1 = OPConsolidateRefundBLL.GetBillmast(opcslno)

                    If rowset1.Rows.Count > 0 Then
                        ' Inside this branch billtype is non-empty, so id_cnt starts at 0: the
                        ' first LR row is highlighted and numbering begins at 1.
                        Dim id_cnt As Integer = 0
                        If billtype = "" Then
                            id_cnt = rowset.Rows.Count
                        Else
                            id_cnt = 0
                        End If

                        For i As Integer = 0 To rowset1.Rows.Count - 1
                            ' id_cnt serves as both the first-row test and the serial; it is
                            ' incremented before the serial cell is written, giving 1, 2, 3 and so
                            ' on.
                            If id_cnt = 0 Then
                                str.AppendLine("<tr class='BGRed'>")
                                billnumber = rowset1.Rows(i)("BM_NO").ToString()
                                billslno = rowset1.Rows(i)("BMC_SLNO").ToString()
                                billname = "LR"
                                id_cnt = id_cnt + 1
                            Else
                                str.AppendLine("<tr>")

                                id_cnt = id_cnt + 1
                            End If
                            ' LR rows carry hidden ids (hdnbmcslno, hdnoucode) that differ from
                            ' those on OP rows, which lets a reader tell the row's source;
                            ' hdncncode is shared by both.
                            str.AppendLine("<td align='center'>" & id_cnt.ToString() & "<input type='hidden' runat ='server' id='hdnbmcslno' value ='" & rowset1.Rows(i)("BMC_SLNO").ToString() & "'  /></td><td>" & rowset1.Rows(i)("BM_NO").ToString() & "<input type='hidden' runat ='server' id='hdnoucode' value ='" & rowset1.Rows(i)("ou_code").ToString() & "'  /> </td>")
                            str.AppendLine("<td>" & CDate(rowset1.Rows(i)("BMD_DATE").ToString()).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) & "<input type='hidden' runat ='server' id='hdncncode' value ='" & rowset1.Rows(i)("CN_CODE").ToString() & "'  /></td>")
                            str.AppendLine("<td align='right'><span class='LROBill_data' title='Lab/Radiology/Other Bill'>LR</span></td><td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_GROAMT").ToString(), Convert.ToInt32(dec)) & " </td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_DISAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_REFUNDOP").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_NETAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_TOTDEDUCT").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("RPN_totcopayment").ToString(), Convert.ToInt32(dec)) & "</td>")
                            If taxEnabled <> "N" Then
                                str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("Bmn_Tottaxch").ToString(), Convert.ToInt32(dec)) & "</td>")
                                str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("Bmn_Tottaxcr").ToString(), Convert.ToInt32(dec)) & "</td>")
                            End If
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("RPN_PTPAYABLE").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_CREDIT").ToString(), Convert.ToInt32(dec)) & "</td>")
                            ' Same sum as on the OP rows, taken from BMN_REFUND and REFUNDTAX; a
                            ' DBNull in either field throws.
                            str.AppendLine("<td align='right'>" & FormatNumber(CDec(rowset1.Rows(i)("BMN_REFUND").ToString()) + CDec(rowset1.Rows(i)("REFUNDTAX")), Convert.ToInt32(dec)) & "</td>")
                            If edit <> "View" Then
                                str.AppendLine("<td class='TAC'><img id='editmast' src='../img/AddMaster.png' class='NewButton' style='padding:2px; text-align:right;' /></td>")
                            End If

                        Next
                    End If
                End If

            Else

                ' With no billtype, both sources are listed, OP receipts first, so an OP row takes
                ' the highlight whenever one exists.
                rowset = OPConsolidateRefundBLL.Getreceiptmast(opcslno)
                If rowset.Rows.Count > 0 Then
                    For i As Integer = 0 To rowset.Rows.Count - 1
                        If i = 0 Then
                            str.AppendLine("<tr class='BGRed'>")
                            billnumber = rowset.Rows(i)("RP_NO").ToString()
                            billslno = rowset.Rows(i)("RPC_SLNO").ToString()
                            billname = "OP"
                        Else
                            str.AppendLine("<tr>")
                        End If
                        str.AppendLine("<td align='center'>" & (i + 1).ToString() & "<input type='hidden' runat ='server' id='hdnrpcslno' value ='" & rowset.Rows(i)("RPC_SLNO").ToString() & "'  /></td><td>" & rowset.Rows(i)("RP_NO").ToString() & "<input type='hidden' runat ='server' id='hdnblcode' value ='" & rowset.Rows(i)("BL_CODE").ToString() & "'  /> </td>")
                        str.AppendLine("<td>" & CDate(rowset.Rows(i)("RPD_DATE").ToString()).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) & "<input type='hidden' runat ='server' id='hdncncode' value ='" & rowset.Rows(i)("CN_CODE").ToString() & "'  /></td>")
                        str.AppendLine("<td align='right'><span class='OPBill_data' title='OP Bill'>OP</span></td><td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_GROAMT").ToString(), Convert.ToInt32(dec)) & " </td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_DISAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_REFUNDOP").ToString(), Convert.ToInt32(dec)) & " </td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_NETAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_totDEDUCT").ToString(), Convert.ToInt32(dec)) & " </td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_totcopayment").ToString(), Convert.ToInt32(dec)) & "</td>")
                        If taxEnabled <> "N" Then
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("Rpn_Tottaxch").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("Rpn_Tottaxcr").ToString(), Convert.ToInt32(dec)) & "</td>")
                        End If
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("RPN_Ptpayable").ToString(), Convert.ToInt32(dec)) & "</td>")

                        str.AppendLine("<td align='right'>" & FormatNumber(rowset.Rows(i)("rpn_credit").ToString(), Convert.ToInt32(dec)) & " </td>")

                        str.AppendLine("<td align='right'>" & FormatNumber(CDec(rowset.Rows(i)("RPN_REFUND").ToString()) + CDec(rowset.Rows(i)("REFUNDTAX")), Convert.ToInt32(dec)) & " </td>")
                        If edit <> "View" Then
                            str.AppendLine("<td class='TAC'><img id='editmast' src='../img/AddMaster.png' class='NewButton' style='padding:2px; text-align:right;' /></td>")
                        End If

                    Next
                End If

                ' Fetched only after the OP rows are written, so LR rows are appended below them
                ' in the same tbody.
                rowset1 = OPConsolidateRefundBLL.GetBillmast(opcslno)

                If rowset1.Rows.Count > 0 Then
                    Dim id_cnt As Integer = 0
                    ' Continues numbering after the OP rows and suppresses the LR highlight when
                    ' any OP row exists. With 2 OP rows and 3 LR rows, the serials run 1 to 5,
                    ' only serial 1 is red, and the returned type is "OP". With no OP rows, the
                    ' first LR row is highlighted and returned instead.
                    id_cnt = rowset.Rows.Count
                    For i As Integer = 0 To rowset1.Rows.Count - 1
                        If id_cnt = 0 Then
                            str.AppendLine("<tr class='BGRed'>")
                            billnumber = rowset1.Rows(i)("BM_NO").ToString()
                            billslno = rowset1.Rows(i)("BMC_SLNO").ToString()
                            billname = "LR"
                            id_cnt = id_cnt + 1
                        Else
                            str.AppendLine("<tr>")
                            id_cnt = id_cnt + 1
                        End If
                        str.AppendLine("<td align='center'>" & id_cnt.ToString() & "<input type='hidden' runat ='server' id='hdnbmcslno' value ='" & rowset1.Rows(i)("BMC_SLNO").ToString() & "'  /></td><td>" & rowset1.Rows(i)("BM_NO").ToString() & "<input type='hidden' runat ='server' id='hdnoucode' value ='" & rowset1.Rows(i)("ou_code").ToString() & "'  /> </td>")
                        str.AppendLine("<td>" & CDate(rowset1.Rows(i)("BMD_DATE").ToString()).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) & "<input type='hidden' runat ='server' id='hdncncode' value ='" & rowset1.Rows(i)("CN_CODE").ToString() & "'  /></td>")
                        str.AppendLine("<td align='right'><span class='LROBill_data' title='Lab/Radiology/Other Bill'>LR</span></td><td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_GROAMT").ToString(), Convert.ToInt32(dec)) & " </td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_DISAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_REFUNDOP").ToString(), Convert.ToInt32(dec)) & " </td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_NETAMT").ToString(), Convert.ToInt32(dec)) & "</td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_TOTDEDUCT").ToString(), Convert.ToInt32(dec)) & " </td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("RPN_totcopayment").ToString(), Convert.ToInt32(dec)) & " </td>")
                        If taxEnabled <> "N" Then
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("Bmn_Tottaxch").ToString(), Convert.ToInt32(dec)) & "</td>")
                            str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("Bmn_Tottaxcr").ToString(), Convert.ToInt32(dec)) & "</td>")
                        End If
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("RPN_PTPAYABLE").ToString(), Convert.ToInt32(dec)) & "</td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(rowset1.Rows(i)("BMN_CREDIT").ToString(), Convert.ToInt32(dec)) & " </td>")
                        str.AppendLine("<td align='right'>" & FormatNumber(CDec(rowset1.Rows(i)("BMN_REFUND")) + CDec(rowset1.Rows(i)("REFUNDTAX")), Convert.ToInt32(dec)) & "</td>")
                        If edit <> "View" Then
                            str.AppendLine("<td class='TAC'><img id='editmast' src='../img/AddMaster.png' class='NewButton' style='padding:2px; text-align:right;' /></td>")
                        End If

                    Next
                End If


            End If

            ' The table is closed even when no rows were added, so an empty result still renders
            ' its header.
            str.AppendLine("</tbody></table>")
            ' The order of these Add calls is what callers rely on when they read the result by
            ' index.
            arrBill.Add(str.ToString())
            arrBill.Add(billnumber)
            arrBill.Add(billname)
            arrBill.Add(billslno)
            Return arrBill
        Catch ex As Exception
            ' Logs the method name, the message and the requested URL; this line reads
            ' HttpContext.Current, so it expects to run within a web request.
            funcs.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' On any error, callers get Nothing instead of an ArrayList and must check for it
            ' before indexing.
            Return Nothing
        End Try

    End Function


End Class
