Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.Services
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Static page method called from client script. It reads the keys "masttype", "rpcslno",
    ''' "opcslno" and "outlet" and returns a dictionary whose "refcount" entry shows whether refund
    ''' lines exist. A "masttype" other than OP or LR gives an empty dictionary with no "refcount".
    ''' Any exception, including a missing key, returns Nothing, so callers must treat Nothing as a
    ''' failure, not as an empty result.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function FindRefund(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim dictData As New Dictionary(Of String, String)
        Dim validationData As Dictionary(Of String, String)
        Dim billRefundBll As New BillRefundBLL
        Dim dtItem As New DataTable
        Dim genFun As New GenFunction
        ' Running total of REFUNDAMT over the LR rows; only its sign is used afterwards.
        Dim refundSum As Decimal = 0
        Dim a As Integer
        Try
            If paramData("masttype") = "OP" Then
                dtItem = billRefundBll.GetItemDetails(paramData("rpcslno"), paramData("opcslno"), "", "")
                ' For OP the real item row count is stored as text, so "refcount" can be any
                ' non-negative number here.
                dictData.Add("refcount", dtItem.Rows.Count)
            ElseIf paramData("masttype") = "LR" Then
                dtItem = New OPBillBLL().GetBillItem(paramData("rpcslno"), paramData("outlet"))
                ' An LR lookup with no rows adds no "refcount" key at all, unlike OP, where zero
                ' rows still gives "0".
                If dtItem.Rows.Count > 0 Then
                    For a = 0 To dtItem.Rows.Count - 1
                        refundSum = refundSum + Convert.ToDouble(dtItem.Rows(a)("REFUNDAMT").ToString)
                    Next
                    ' The LR sum collapses to a flag, not a count. Rows of 50 and -50 sum to 0 and
                    ' give "0", while rows summing to 120.5 give "1".
                    If refundSum <= 0 Then
                        dictData.Add("refcount", "0")
                    Else
                        dictData.Add("refcount", "1")
                    End If
                End If
            End If
            validationData = dictData
        Catch ex As Exception
            ' The log entry joins the method name, the exception message and the request URL, so
            ' failures of the page methods can be told apart in the log.
            genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            validationData = Nothing
        End Try
        Return validationData
    End Function

    ''' <summary>
    ''' Static page method that builds one refund header plus any linked update records into a
    ''' single list and saves them in one BLL call. "consrefmast" must carry at least 39
    ''' comma-separated positional fields (indexes 0 to 38); fewer throws and returns Nothing. It
    ''' returns "success" and "rocslno", or Nothing on any exception.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function SaveRefundConsole(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim dictData As New Dictionary(Of String, String)
        Dim consolidateBll As New OPConsolidateRefundBLL
        Dim bReturn As Dictionary(Of String, String)
        Dim bSaved As Boolean = False
        Dim dtRefund As New DataTable
        Dim lstOPConsolidateRefund As New List(Of OPConsolidateRefundDto)
        Dim applog As New ApplogDto
        Dim genFun As New GenFunction
        Try

            ' Fields are positional, so free-text fields arrive with their commas encoded as "$*$"
            ' and are decoded below; a raw comma in any field would shift every later index.
            Dim arrOPRefund As String() = paramData("consrefmast").Split(",")
            Dim refundDate As DateTime
            Dim sDate As String
            Dim creditFromDate As DateTime

            Dim opRefund As New OPConsolidateRefundDto
            ' The serial comes from the BLL for the current year and field 27, drops its first two
            ' characters and prepends field 27. For example, "XX000123" with field 27 "H1" becomes
            ' "H1000123". A returned string shorter than two characters makes Remove throw.
            opRefund.ROC_SLNO = consolidateBll.GetOPRefundSlNo(Date.Now.Year, arrOPRefund(27)).Remove(0, 2).Insert(0, arrOPRefund(27))
            ' Field 15, also stored as BL_CODE, and field 1, also stored as ROC_CACR, select the
            ' refund number.
            opRefund.RO_NO = consolidateBll.GetRefundNo(arrOPRefund(15), arrOPRefund(1))
            opRefund.ROC_CACR = arrOPRefund(1)
            ' Only a date is posted, so the current time of day is appended; the combined text
            ' must match the "dd/MM/yyyy hh:mm:ss tt" pattern passed next.
            sDate = arrOPRefund(2) + " " + TimeOfDay.ToString("hh:mm:ss tt")
            genFun.ConvertToDate(sDate, refundDate, "dd/MM/yyyy hh:mm:ss tt")
            opRefund.ROD_DATE = refundDate
            opRefund.ROC_CANCEL = arrOPRefund(3)
            ' Val returns 0 for blank or non-numeric text and reads only a leading number ("12abc"
            ' gives 12), so bad amount fields save as zero or truncated values instead of
            ' throwing.
            opRefund.RON_GROSS = Val(arrOPRefund(4))
            opRefund.RON_DISCOUNT = Val(arrOPRefund(5))
            opRefund.RON_NETAMT = Val(arrOPRefund(6))
            opRefund.OPC_SLNO = arrOPRefund(7)
            opRefund.CN_CODE = arrOPRefund(8)
            opRefund.US_CODE = arrOPRefund(9)
            opRefund.ROC_FINYEAR = arrOPRefund(10)
            opRefund.RON_TOTDEDUCT = Val(arrOPRefund(11))
            opRefund.RON_TOTCOPAYMENT = Val(arrOPRefund(12))
            opRefund.RON_PTPAYABLE = Val(arrOPRefund(13))
            opRefund.RON_CREDIT = Val(arrOPRefund(14))
            opRefund.BL_CODE = arrOPRefund(15)
            opRefund.RON_CASH = Val(arrOPRefund(16))
            opRefund.RON_CHEQUE = Val(arrOPRefund(17))
            opRefund.RON_CARD = arrOPRefund(18)
            opRefund.ROC_CHQNO = arrOPRefund(19).Replace("$*$", ",")
            sDate = arrOPRefund(20)
            Dim dateChequeDate As DateTime
            ' Cheque and expiry dates are date-only, so they use the shorter "dd/MM/yyyy" pattern.
            genFun.ConvertToDate(sDate, dateChequeDate, "dd/MM/yyyy")
            opRefund.ROD_CHQDATE = dateChequeDate
            opRefund.ROC_ACCNO = arrOPRefund(21).Replace("$*$", ",")
            opRefund.ROC_BANKNAME = arrOPRefund(22).Replace("$*$", ",")
            opRefund.ROC_CARDNO = arrOPRefund(23).Replace("$*$", ",")
            opRefund.ROC_CARDNAME = arrOPRefund(24).Replace("$*$", ",")
            sDate = arrOPRefund(25)
            Dim dateExpireDate As DateTime
            genFun.ConvertToDate(sDate, dateExpireDate, "dd/MM/yyyy")
            opRefund.ROD_EXPDATE = dateExpireDate
            opRefund.OPC_REMARKS = arrOPRefund(26).Replace("$*$", ",")
            opRefund.MH_CODE = arrOPRefund(27)
            opRefund.RON_COPAYDED_CREDIT = Val(arrOPRefund(28))
            opRefund.ROC_COPAYDED_SPLIT = arrOPRefund(29).Trim
            opRefund.RON_SALETAXCH = Val(arrOPRefund(30))
            opRefund.RON_SALETAXCR = Val(arrOPRefund(31))
            opRefund.RON_TAXSPLIT1CH = Val(arrOPRefund(32))
            opRefund.RON_TAXSPLIT2CH = Val(arrOPRefund(33))
            opRefund.RON_TAXSPLIT1CR = Val(arrOPRefund(34))
            opRefund.RON_TAXSPLIT2CR = Val(arrOPRefund(35))
            opRefund.RON_SALETAXCOPAYDED = Val(arrOPRefund(36))
            opRefund.BKC_CODE = arrOPRefund(37)
            opRefund.SW_CODE = arrOPRefund(38)
            ' Totals are derived, not posted. For example, a charged tax of 10 and a credited tax
            ' of 5 give RON_TOTTAX 15. SGST sums the two split-1 parts and CGST the two split-2
            ' parts, for example 2.5 + 1.5 = 4.
            opRefund.RON_TOTTAX = Val(opRefund.RON_SALETAXCH) + Val(opRefund.RON_SALETAXCR)
            opRefund.RON_SGST = Val(opRefund.RON_TAXSPLIT1CH) + Val(opRefund.RON_TAXSPLIT1CR)
            opRefund.RON_CGST = Val(opRefund.RON_TAXSPLIT2CH) + Val(opRefund.RON_TAXSPLIT2CR)
            ' DetailsType tags each entry in the shared list. The "Saved" header is added first,
            ' and the serial returned to the caller is later found by this tag.
            opRefund.DetailsType = "Saved"
            lstOPConsolidateRefund.Add(opRefund)
            ' Only when ROC_CACR is "R" is a credit-limit update added. It reuses field 14, the
            ' same value as RON_CREDIT, and needs the extra keys "fromdate", "ptno" and "cucode",
            ' which are read in this branch alone.
            If opRefund.ROC_CACR = "R" Then
                Dim opcreditlimit As New OPConsolidateRefundDto
                opcreditlimit.DetailsType = "UpdateCreditLimit"
                opcreditlimit.CREDIT_GIVEN = Val(arrOPRefund(14))
                sDate = paramData("fromdate").ToString + " " + TimeOfDay.ToString("hh:mm:ss tt")
                genFun.ConvertToDate(sDate, creditFromDate, "dd/MM/yyyy hh:mm:ss tt")
                opcreditlimit.FROM_DATE = creditFromDate
                opcreditlimit.PT_NO = paramData("ptno").ToString
                opcreditlimit.CU_CODE = paramData("cucode").ToString
                opcreditlimit.MH_CODE = arrOPRefund(27)
                lstOPConsolidateRefund.Add(opcreditlimit)
            End If

            ' Looks up rows by field 7 (OPC_SLNO) and field 1. Each "OP" row yields an
            ' UpdateRefundReciept entry and each "LB" row an UpdateRefundBill entry, both tying
            ' that RFC_SLNO to the new ROC_SLNO; rows with any other billtype are skipped.
            dtRefund = consolidateBll.GetRefundSlno(arrOPRefund(7), arrOPRefund(1))
            If dtRefund.Rows.Count > 0 Then
                For a As Integer = 0 To dtRefund.Rows.Count - 1
                    Dim billtype As String = dtRefund.Rows(a)("billtype").ToString
                    If billtype = "OP" Then
                        Dim opRefundReceipt As New OPConsolidateRefundDto
                        opRefundReceipt.DetailsType = "UpdateRefundReciept"
                        opRefundReceipt.ROC_SLNO = opRefund.ROC_SLNO
                        opRefundReceipt.RFC_SLNO = dtRefund.Rows(a)("RFC_SLNO").ToString
                        lstOPConsolidateRefund.Add(opRefundReceipt)
                    ElseIf billtype = "LB" Then
                        Dim opRefundBill As New OPConsolidateRefundDto
                        opRefundBill.DetailsType = "UpdateRefundBill"
                        opRefundBill.ROC_SLNO = opRefund.ROC_SLNO
                        opRefundBill.RFC_SLNO = dtRefund.Rows(a)("RFC_SLNO").ToString
                        lstOPConsolidateRefund.Add(opRefundBill)
                    End If
                Next
            End If
            ' Header, credit-limit and link entries all go in one call with mode "S", together
            ' with a freshly created, unfilled ApplogDto.
            bSaved = consolidateBll.SaveOPBillRefund(lstOPConsolidateRefund, applog, "S")
            ' VB's index on the query maps to ElementAtOrDefault. Exactly one "Saved" entry
            ' exists, so index 0 is the serial built above, and it is returned even when bSaved is
            ' False.
            Dim roc_slno = From roc In lstOPConsolidateRefund Where roc.DetailsType = "Saved" Select slno = roc.ROC_SLNO
            dictData.Add("success", bSaved)
            dictData.Add("rocslno", roc_slno(0))
            bReturn = dictData
        Catch ex As Exception
            genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            bReturn = Nothing
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Reloads the refund whose serial is in hdnrocslno, fills every display control from the first
    ''' row and switches the page to view mode by hiding btnSave and setting hdnedit to "D". It then
    ''' registers client script to search the bill and show or hide the top-up block. Any exception
    ''' is only logged, leaving the controls filled up to the failing step.
    ''' </summary>
    Protected Sub btnView_ServerClick(sender As Object, e As System.EventArgs) Handles btnView.ServerClick
        Dim dtLoad As New DataTable
        Dim consolidateBll As New OPConsolidateRefundBLL
        Dim copaydedSplit As String
        Dim discount, discountPercent, gross As Decimal
        Dim outldec As Decimal
        Dim hospDto As New HospitalDto
        Dim hospBll As New HospitalBLL
        Dim criteria As New Criteria
        Dim genFun As New GenFunction
        Try
            ' The first hospital record supplies the decimal places used by every amount below; an
            ' empty result throws on (0) and lands in the catch block.
            hospDto = hospBll.Retrieve(criteria)(0)
            outldec = Convert.ToDecimal(hospDto.HospitalDecimal)
            dtLoad = consolidateBll.LoadRefund(hdnrocslno.Value)
            If dtLoad.Rows.Count > 0 Then
                txtbillno.Value = dtLoad.Rows(0)("OP_NO").ToString
                ' The stored date is parsed with CDate under the current culture, written in
                ' invariant "dd/MM/yyyy hh:mm:ss tt" and parsed back by ConvertToDate, so the box
                ' shows only the invariant day part.
                Dim sdate As String = CDate(dtLoad.Rows(0)("OPD_DATE").ToString()).ToString("dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
                Dim billDate As Date
                genFun.ConvertToDate(sdate, billDate, "dd/MM/yyyy hh:mm:ss tt")
                txtbilldate.Value = billDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                hidOpdate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                ddlBill.SelectedValue = dtLoad.Rows(0)("OPC_CACR").ToString
                lblpatientno.InnerText = dtLoad.Rows(0)("pt_no").ToString
                ptname.InnerText = dtLoad.Rows(0)("sac_alias").ToString + " " + dtLoad.Rows(0)("PTC_PTNAME").ToString
                gender.InnerText = dtLoad.Rows(0)("PTC_SEX").ToString
                Dim ages As String = dtLoad.Rows(0)("ages").ToString
                ' Drops the last character and appends a space, so "12X" shows as "12 "; an empty
                ' "ages" makes Substring throw.
                age.InnerText = ages.Substring(0, ages.Length - 1) + " "
                doctor.InnerText = dtLoad.Rows(0)("DOC_NAME").ToString
                hdndocode.Value = dtLoad.Rows(0)("do_code").ToString
                customer.InnerText = dtLoad.Rows(0)("CUC_NAME").ToString
                hdncucode.Value = dtLoad.Rows(0)("cu_code").ToString
                Insurance.InnerText = dtLoad.Rows(0)("INC_DESC").ToString
                hdninsslno.Value = dtLoad.Rows(0)("INS_SLNO").ToString
                lblScheme.InnerText = dtLoad.Rows(0)("SCC_DESC").ToString
                hdnsccode.Value = dtLoad.Rows(0)("sc_code").ToString
                hdnFinYear.Value = dtLoad.Rows(0)("ROC_FINYEAR").ToString
                hdnopcslno.Value = dtLoad.Rows(0)("OPC_SLNO").ToString
                hdnroccancel.Value = dtLoad.Rows(0)("ROC_CANCEL").ToString
                lblrefundno.InnerText = dtLoad.Rows(0)("RO_NO").ToString
                Dim strRodDate As String = genFun.GetDateString(CDate(dtLoad.Rows(0)("ROD_DATE")), "dd/MM/yyyy")
                lblrefunddate.InnerText = strRodDate
                ddlrefundtype.SelectedValue = dtLoad.Rows(0)("ROC_CACR").ToString
                txtremarks.Value = dtLoad.Rows(0)("opc_remarks").ToString
                ' FormatNumber's fifth argument False turns off digit grouping. With 2 decimals,
                ' 1234.5 shows as "1234.50" with no thousands separator.
                lblGGrossAmt.InnerText = FormatNumber(dtLoad.Rows(0)("RON_GROSS").ToString, Convert.ToInt32(outldec), , , False)
                lblGDiscount.InnerText = FormatNumber(dtLoad.Rows(0)("RON_DISCOUNT").ToString, Convert.ToInt32(outldec), , , False)
                lblGNetAmount.InnerText = FormatNumber(dtLoad.Rows(0)("RON_NETAMT").ToString, Convert.ToInt32(outldec), , , False)
                ' The string values convert implicitly to Decimal, so a blank column here throws.
                gross = dtLoad.Rows(0)("RON_GROSS").ToString
                discount = dtLoad.Rows(0)("RON_DISCOUNT").ToString
                discountPercent = 0
                ' The check on gross avoids dividing by zero. For example, a discount of 50 on a
                ' gross of 400 gives 12.5, shown as "12.50" with a fixed 2 decimals.
                If gross > 0 Then
                    discountPercent = (discount / gross) * 100
                Else
                    discountPercent = 0
                End If
                lblGDiscPer.InnerText = FormatNumber(discountPercent, 2, , , )
                lblGTaxAmount.InnerText = FormatNumber(dtLoad.Rows(0)("RON_TOTTAX").ToString, Convert.ToInt32(outldec), , , False)

                copaydedSplit = dtLoad.Rows(0)("ROC_COPAYDED_SPLIT").ToString
                ' Only a "Y" split fills the top-up amounts and co-pay customer fields from the
                ' row. Otherwise they are zeroed and the hidden fields are cleared, so values from
                ' a refund viewed earlier do not carry over.
                If copaydedSplit = "Y" Then
                    lblGDeduct.InnerText = FormatNumber(dtLoad.Rows(0)("RON_TOTDEDUCT").ToString, Convert.ToInt32(outldec), , , False)
                    lblGCoPayment.InnerText = FormatNumber(dtLoad.Rows(0)("RON_TOTCOPAYMENT").ToString, Convert.ToInt32(outldec), , , False)
                    txttopcreditamnt.InnerText = FormatNumber(dtLoad.Rows(0)("RON_COPAYDED_CREDIT").ToString, Convert.ToInt32(outldec), , , False)
                    txttopdeduct.InnerText = FormatNumber(dtLoad.Rows(0)("RON_TOTDEDUCT").ToString, Convert.ToInt32(outldec), , , False)
                    txttopcopay.InnerText = FormatNumber(dtLoad.Rows(0)("RON_TOTCOPAYMENT").ToString, Convert.ToInt32(outldec), , , False)
                    ' Val turns a blank RON_SALETAXCOPAYDED into 0 before formatting, where
                    ' passing "" to FormatNumber would throw.
                    txttoptax.InnerText = FormatNumber(Val(dtLoad.Rows(0)("RON_SALETAXCOPAYDED").ToString), Convert.ToInt32(outldec), , , False)
                    txttopcust.InnerText = dtLoad.Rows(0)("OPC_COPAYDED_CUSTNAME").ToString
                    hidCopaydedCustname.Value = dtLoad.Rows(0)("OPC_COPAYDED_CUSTNAME").ToString
                    hidCopaydedCucode.Value = dtLoad.Rows(0)("OPC_COPAYDED_CUCODE").ToString
                    hidCopaydedslno.Value = dtLoad.Rows(0)("OPC_COPAYDED_INSSLNO").ToString
                Else
                    lblGDeduct.InnerText = FormatNumber(dtLoad.Rows(0)("RON_TOTDEDUCT").ToString, Convert.ToInt32(outldec), , , False)
                    lblGCoPayment.InnerText = FormatNumber(dtLoad.Rows(0)("RON_TOTCOPAYMENT").ToString, Convert.ToInt32(outldec), , , False)
                    txttopcreditamnt.InnerText = FormatNumber(0, Convert.ToInt32(outldec), , , False)
                    txttopdeduct.InnerText = FormatNumber(0, Convert.ToInt32(outldec), , , False)
                    txttopcopay.InnerText = FormatNumber(0, Convert.ToInt32(outldec), , , False)
                    txttoptax.InnerText = FormatNumber(0, Convert.ToInt32(outldec), , , False)
                    txttopcust.InnerText = ""
                    hidCopaydedCustname.Value = ""
                    hidCopaydedCucode.Value = ""
                    hidCopaydedslno.Value = ""
                End If
                lblGPatientPayable.InnerText = FormatNumber(dtLoad.Rows(0)("RON_PTPAYABLE").ToString, Convert.ToInt32(outldec), , , False)
                lblGCoCredit.InnerText = FormatNumber(dtLoad.Rows(0)("RON_CREDIT").ToString, Convert.ToInt32(outldec), , , False)
                lblNonInsured.InnerText = FormatNumber(dtLoad.Rows(0)("NONINSUREDAMOUNT").ToString, Convert.ToInt32(outldec), , , False)
                If dtLoad.Rows(0)("ROC_CANCEL").ToString = "C" Then
                    lblcancel.Visible = True
                Else
                    lblcancel.Visible = False
                End If
                opno.InnerText = dtLoad.Rows(0)("RO_NO").ToString
                ' Only "C" shows Cash; any other ROC_CACR, including "R", shows Credit.
                If dtLoad.Rows(0)("ROC_CACR").ToString = "C" Then
                    optype.InnerText = "Cash"
                Else
                    optype.InnerText = "Credit"
                End If
                btnSave.Visible = False
                hdnedit.Value = "D"
                genFun.RunScript(Me, "SearchBillMast(); ", False)
                ' Grouping is off, so the formatted text has no separators at which Val would stop
                ' early; any positive top-up credit shows the top-up section.
                If Val(txttopcreditamnt.InnerText) > 0 Then
                    genFun.RunScript(Me, "$('.topupclass').show(); ", True)
                Else
                    genFun.RunScript(Me, "$('.topupclass').hide(); ", True)
                End If
            End If
        Catch ex As Exception
            ' Failures during view are logged only, and the page still renders.
            genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

End Class
