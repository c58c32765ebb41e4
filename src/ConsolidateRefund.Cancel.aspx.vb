Imports System.Web.Services
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Data.SqlClient
Imports System.Web.Services.Protocols



Partial Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Builds the refund-detail table markup for one consolidated refund, choosing data source and
    ''' columns by type: "OP" reads receipt detail refunds and "LR" reads bill detail refunds. Any
    ''' other type gets only the opening table and thead tags and then the closing tbody and table
    ''' tags, with no rows. Tax columns appear in the header and in each row whenever taxEnabled is
    ''' anything other than "N", so the empty default shows them. On any failure the error is logged
    ''' and Nothing is returned instead of markup.
    ''' </summary>
    Public Shared Function GetRefundDetailBilllist(ByVal rocslno As String, ByVal type As String, ByVal billslno As String, Optional billtype As String = "", Optional taxEnabled As String = "") As String

        Dim _OpCOnsolidateRefundBLL As New OPConsolidateRefundBLL
        Dim str As New Text.StringBuilder
        Dim _HospitalBll As New HospitalBLL
        Dim _genFunc As New GenFunction
        Dim hdto As New HospitalDto
        Dim crit As New Criteria
        Dim precission As Decimal
        Try
            ' Only the first hospital record is read, for its decimal-place setting. An empty
            ' result throws and the method returns Nothing.
            hdto = _HospitalBll.Retrieve(crit)(0)
            ' This setting is the digit count for every amount column, converted with
            ' Convert.ToInt32 at each use. Only Tax % ignores it and uses 2 places.
            precission = Convert.ToDecimal(hdto.HospitalDecimal)
            str.AppendLine("<table id='grdrefundbill' border='0' cellpadding='4' cellspacing='0' class='CommonTable dataTable' Style = 'margin-left: 0px; width:100%;' > ")
            str.AppendLine("<thead>")
            Select Case type
                Case "OP"

                    str.AppendLine("<tr role='row'><th class='TAL'>Sl#</th><th class='TAL'>Refund #</th><th class='TAL'>Refund Date</th>")
                    str.AppendLine("<th class='TAL'>Procedure</th><th class='TAL'>Doctor</th><th class='TAR'>Refund Amt</th>")
                    str.AppendLine("<th class='TAR'>Disc %</th><th class='TAR'>Discount</th><th class='TAR'>Net Refund</th>")
                    str.AppendLine("<th class='TAR'>Copayment</th><th class='TAR'>Deduct</th>")
                    ' These header cells must match the row cells added under the same taxEnabled
                    ' test further down, or values shift under the wrong headings.
                    If taxEnabled <> "N" Then
                        str.AppendLine("<th class='TAR'>Tax %</th><th class='TAR'>Tax-Cash</th><th class='TAR'>Tax-Credit</th>")
                    End If
                    ' This row closes thead and opens tbody, so the rows appended below land in
                    ' the body.
                    str.AppendLine("<th class='TAC'>Insured</th></tr></thead><tbody>")
                    Dim refundRows As DataTable
                    Dim x As Integer
                    ' rocslno and billslno select the refund rows. A result with no rows leaves an
                    ' empty tbody.
                    refundRows = _OpCOnsolidateRefundBLL.LoadRecieptDetailRefund(rocslno, billslno)
                    If refundRows.Rows.Count > 0 Then
                        For x = 0 To refundRows.Rows.Count - 1
                            str.AppendLine("<tr> <td class='TAL'>" & (x + 1).ToString & "</td>")
                            ' Each row carries its RFC_SLNO in a hidden input beside the refund
                            ' number. This markup is returned as plain text, so runat='server'
                            ' here is only an attribute and creates no server control.
                            str.AppendLine("<td class='TAL'>" & refundRows.Rows(x).Item("RF_NO").ToString & "<input type='hidden' runat ='server' id='hdnrfslno' value ='" & refundRows.Rows(x).Item("RFC_SLNO").ToString & "'  /></td>")
                            ' CDate throws on a null RFD_DATE, which sends the whole method to the
                            ' catch and returns Nothing. The format uses 12-hour time with an
                            ' AM/PM marker.
                            str.AppendLine("<td class='TAL'>" & _genFunc.GetDateString(CDate(refundRows.Rows(x).Item("RFD_DATE")), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            str.AppendLine("<td class='TAL'>" & refundRows.Rows(x).Item("PDC_DESC").ToString & "</td>")
                            str.AppendLine("<td class='TAL'>" & refundRows.Rows(x).Item("DOC_NAME").ToString & "</td>")
                            ' TriState.False turns off digit grouping, so with 2 places 1500 is
                            ' shown as "1500.00", not "1,500.00". A null column gives "", which
                            ' FormatNumber cannot convert, so that also ends in Nothing.
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("RPN_GROAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            ' The discount percentage is written as stored, without FormatNumber.
                            str.AppendLine("<td class='TAR'>" & refundRows.Rows(x).Item("RPN_DISPER").ToString & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("RPN_DISAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("RPN_NETAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("RPN_RTCOPAYMENT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("RPN_RTDEDUCT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")

                            If taxEnabled <> "N" Then
                                ' Tax % always uses 2 places, whatever the hospital precision. For
                                ' example, 5 becomes "5.00".
                                str.AppendLine(" <td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("Rfn_Taxper").ToString, 2, TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine(" <td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("Rfn_Tottaxch").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine(" <td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("Rfn_Tottaxcr").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            End If

                            ' Only the exact value "Y" shows the insured icon. Both branches close
                            ' the row with </tr>, so any change here must keep the row closed.
                            If refundRows.Rows(x).Item("RPC_SCHEME").ToString = "Y" Then
                                str.AppendLine(" <td class='TAC'>  <img src='../Img/umbrella.png'></img></td> </tr>")
                            Else
                                str.AppendLine(" <td class='TAC'></td> </tr>")
                            End If

                        Next
                    End If
                ' The LR layout has Qty and Rate instead of Doctor and reads discount, net and tax
                ' from its own columns, but it keeps the same tax rule and insured cell as OP.
                Case "LR"

                    str.AppendLine("<tr role='row'><th class='TAL'>Sl#</th><th class='TAL'>Refund #</th>")
                    str.AppendLine("<th class='TAL'>Refund Date</th><th class='TAL'>Procedure</th>")
                    str.AppendLine("<th class='TAR'>Qty</th><th class='TAR'>Rate</th><th class='TAR'>Disc %</th>")
                    str.AppendLine("<th class='TAR'>Discount</th><th class='TAR'>Refund Amt</th>")
                    str.AppendLine("<th class='TAR'>Copayment</th><th class='TAR'>Deduct</th>")
                    If taxEnabled <> "N" Then
                        str.AppendLine("<th class='TAR'>Tax %</th><th class='TAR'>Tax-Cash</th><th class='TAR'>Tax-Credit</th>")
                    End If
                    str.AppendLine("<th class='TAC'>Insured</th></tr></thead><tbody>")
                    Dim refundRows As DataTable
                    Dim x As Integer
                    ' This uses the same keys as the OP branch, read through LoadBillDetailRefund
                    ' instead.
                    refundRows = _OpCOnsolidateRefundBLL.LoadBillDetailRefund(rocslno, billslno)
                    If refundRows.Rows.Count > 0 Then
                        For x = 0 To refundRows.Rows.Count - 1
                            str.AppendLine("<tr> <td class='TAL'>" & (x + 1).ToString & "</td>")
                            str.AppendLine("<td class='TAL'>" & refundRows.Rows(x).Item("RF_NO").ToString & "<input type='hidden' runat ='server' id='hdnrfslno' value ='" & refundRows.Rows(x).Item("RFC_SLNO").ToString & "'  /></td>")
                            str.AppendLine("<td class='TAL'>" & _genFunc.GetDateString(CDate(refundRows.Rows(x).Item("RFD_DATE")), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            str.AppendLine("<td class='TAL'>" & refundRows.Rows(x).Item("PDC_DESC").ToString & "</td>")
                            ' The quantity is formatted with the hospital amount precision too, so
                            ' with 2 places a quantity of 3 shows as "3.00".
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("rfn_qty").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("PDN_RATE").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            ' BMN_DISPER, like RPN_DISPER in the OP branch, is written
                            ' unformatted.
                            str.AppendLine("<td class='TAR'>" & refundRows.Rows(x).Item("BMN_DISPER").ToString & "</td>")

                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("rfN_DISAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & _
                                    FormatNumber(refundRows.Rows(x).Item("rfN_NETAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("RPN_RTCOPAYMENT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("RPN_RTDEDUCT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            If taxEnabled <> "N" Then
                                str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("Rfn_Taxper").ToString, 2, TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("Rfn_Tottaxch").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine("<td class='TAR'>" & FormatNumber(refundRows.Rows(x).Item("Rfn_Tottaxcr").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            End If

                            If refundRows.Rows(x).Item("RPC_SCHEME").ToString = "Y" Then
                                str.AppendLine(" <td class='TAC'>  <img src='../Img/umbrella.png'></img></td> </tr>")
                            Else
                                str.AppendLine(" <td class='TAC'></td> </tr>")
                            End If

                        Next
                    End If
            End Select
            ' The closing tags are appended for every type, including a type that matched no Case.
            str.AppendLine("</tbody></table>")
            GetRefundDetailBilllist = str.ToString()
        Catch ex As Exception
            ' Errors are logged with the method name and request URL, and callers get Nothing
            ' rather than an exception.
            _genFunc.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Cancels a whole consolidated refund. It refuses when back-date editing or a cash or day
    ''' close blocks it. Otherwise it builds an ordered list of cancel DTOs and an application-log
    ''' entry and passes them to SaveOPBillRefund with mode "D". The "success" value is the string
    ''' form of a Boolean ("True" or "False"), and a blocked cancel also carries "Msg".
    ''' </summary>
    <WebMethod()>
    Public Shared Function DeleteRefundConsole(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim results As New Dictionary(Of String, String)
        Dim _opConCancelBll As New OPConsolidateRefundBLL
        Dim _genFun As New GenFunction
        Dim billDate As Date
        Dim CancelDate As Date
        Dim counter As Integer = 0
        Dim success As Boolean = False
        Dim DetailsList As New List(Of OPConsolidateRefundDto)
        Dim _applog As New ApplogDto
        Dim ds As DataTable
        Dim closedate As String = "0"
        Try
            ' applog is one comma-separated string read by fixed position. Fields 0–9 are always
            ' read and 11–14 only for an "R" refund, so too few fields cause an index error that
            ' sends the method to the catch. Fields 4, 7 and 10 are not read here.
            Dim applogFields() As String = paramData("applog").Split(",")
            Dim receiptMastDto, creditLimitDto, cancelDto As OPConsolidateRefundDto
            cancelDto = New OPConsolidateRefundDto
            cancelDto.ROC_SLNO = paramData("rocslno")
            ' LoadRefund must return at least one row. The first row's ROC_CACR decides below
            ' whether a credit-limit update is queued.
            cancelDto.ROC_CACR = _opConCancelBll.LoadRefund(paramData("rocslno")).Rows(0)("ROC_CACR").ToString
            Dim chk As String = _opConCancelBll.BackDaysEditing(paramData("rocslno"))
            ' VB string comparison treats Nothing and "" alike. Only a non-empty message from
            ' BackDaysEditing blocks the cancel, and that message is returned as Msg.
            If chk <> Nothing Then
                results.Add("success", False)
                results.Add("Msg", chk)
                Return results
            Else
                ' The check uses the counter held in the session. A result above zero means a user
                ' cash close or day close already covers this refund. A non-numeric result makes
                ' Convert.ToInt32 throw.
                closedate = _opConCancelBll.GetOPdaycloseOPBillRefund(paramData("rocslno"), HttpContext.Current.Session.Item("OpCounter"))
                If Convert.ToInt32(closedate) > 0 Then
                    results.Add("success", False)
                    results.Add("Msg", "Cannot cancel this bill. User wise cash close/Day close had done")
                    Return results
                End If

            End If

            ' This first DTO marks the refund itself as cancelled. The list then follows in this
            ' order: optional credit limit, receipt master, receipt details, bill master, bill
            ' details.
            cancelDto.ROC_CANCEL = "C"
            cancelDto.DetailsType = "Deleted"
            DetailsList.Add(cancelDto)
            ' The credit limit is updated only when ROC_CACR is exactly "R", using applog fields
            ' 14 (amount), 12 (date), 6 (patient), 13 and 11.
            If cancelDto.ROC_CACR = "R" Then
                creditLimitDto = New OPConsolidateRefundDto
                creditLimitDto.DetailsType = "UpdateCreditLimit"
                creditLimitDto.CREDIT_GIVEN = applogFields(14)
                ' The date field gets the server's current time in the same hh:mm:ss tt pattern
                ' that ConvertToDate parses, so the stored date keeps the time of day of the
                ' cancel.
                Dim creditDateStr As String = applogFields(12) & " " & TimeOfDay.ToString("hh:mm:ss tt")
                _genFun.ConvertToDate(creditDateStr, CancelDate, "dd/MM/yyyy hh:mm:ss tt")
                creditLimitDto.FROM_DATE = CancelDate
                creditLimitDto.PT_NO = applogFields(6)
                creditLimitDto.CU_CODE = applogFields(13)
                creditLimitDto.MH_CODE = applogFields(11)
                DetailsList.Add(creditLimitDto)
            End If

            _applog.APC_MODULE = "OP"
            _applog.APC_DOCNO = applogFields(0)
            Dim billdatestr As String = applogFields(1) & " " & TimeOfDay.ToString("hh:mm:ss tt")
            _genFun.ConvertToDate(billdatestr, billDate, "dd/MM/yyyy hh:mm:ss tt")

            _applog.APD_DOCDATE = billDate
            _applog.APC_TYPE = applogFields(2)
            _applog.APC_BEFORE = applogFields(3)
            _applog.APC_ACTION = "M"
            _applog.APC_AFTER = applogFields(5)
            _applog.PT_NO = applogFields(6)
            ' Session values are read with ToString, so a missing UserCode or HoCode throws and
            ' the method returns Nothing.
            _applog.US_CODE = HttpContext.Current.Session.Item("UserCode").ToString
            ' Commas inside the reason arrive as "$*$" so they do not split the applog string.
            ' They are restored here, so "late$*$ wrong item" becomes "late, wrong item".
            _applog.APC_REASON = applogFields(8).Replace("$*$", ",")
            _applog.DA_CODE = applogFields(9)
            _applog.CREATED_US_CODE = HttpContext.Current.Session.Item("UserCode").ToString
            _applog.apc_mhcode = HttpContext.Current.Session.Item("HoCode").ToString
            _applog.APC_MACHINE = _genFun.GetClientIPAddress()
            ' Environment.UserName is the account of the server process, not the browser user. The
            ' client address is recorded separately in APC_MACHINE.
            _applog.APC_OSUSER = Environment.UserName()
            _applog.APC_MODULEFROM = "Outpatient " & AssemblyInfo.GetVersionNumber

            receiptMastDto = New OPConsolidateRefundDto
            receiptMastDto.DetailsType = "UpdateRefundRecieptMast"
            receiptMastDto.ROC_SLNO = paramData("rocslno")
            receiptMastDto.RFC_CANCEL = "C"
            DetailsList.Add(receiptMastDto)

            ' Each RFC_SLNO returned gets its own receipt-detail cancel DTO. When there are no
            ' rows, none are added.
            ds = _opConCancelBll.LoadRecieptRfslno(paramData("rocslno"))
            If ds.Rows.Count > 0 Then
                For counter = 0 To ds.Rows.Count - 1
                    Dim detailDto As New OPConsolidateRefundDto
                    detailDto.DetailsType = "UpdateRefundRecieptDetail"
                    detailDto.RFC_SLNO = ds.Rows(counter).Item("RFC_SLNO").ToString
                    detailDto.RFC_CANCEL = "C"
                    DetailsList.Add(detailDto)
                Next
            End If
            Dim billMastDto As New OPConsolidateRefundDto
            billMastDto.DetailsType = "UpdateRefundBillMast"
            billMastDto.ROC_SLNO = paramData("rocslno")
            billMastDto.RFC_CANCEL = "C"
            DetailsList.Add(billMastDto)


            ' The bill details are handled the same way from LoadBillRfslno, after the bill master
            ' entry.
            ds = _opConCancelBll.LoadBillRfslno(paramData("rocslno"))
            If ds.Rows.Count > 0 Then
                For counter = 0 To ds.Rows.Count - 1
                    Dim detailDto As New OPConsolidateRefundDto
                    detailDto.DetailsType = "UpdateRefundBillDetail"
                    detailDto.RFC_SLNO = ds.Rows(counter).Item("RFC_SLNO").ToString
                    detailDto.RFC_CANCEL = "C"
                    DetailsList.Add(detailDto)
                Next
            End If

            ' Everything gathered above goes to SaveOPBillRefund in one call together with the log
            ' entry. Its Boolean result becomes "success".
            success = _opConCancelBll.SaveOPBillRefund(DetailsList, _applog, "D")

            results.Add("success", success)
            Return results

        Catch ex As Exception
            ' Any failure, including a bad index or a missing key, is logged and Nothing is
            ' returned, so the caller gets neither a success nor a Msg key.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Calls SaveTransBlock in mode "D" with module "OP", screen "CRGN", the pkslno key, the
    ''' session user and the client address. It answers "1" when that returns True and "0"
    ''' otherwise.
    ''' </summary>
    <WebMethod()>
    Public Shared Function EndBlock(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)


        Dim results As New Dictionary(Of String, String)
        Dim _OpConsolidateRefundBLL As New OPConsolidateRefundBLL
        Dim _genFun As New GenFunction
        Try

            Dim dto As New OPConsolidateRefundDto
            dto.trc_module = "OP"
            dto.trc_screen = "CRGN"
            dto.trc_pkslno = paramData("pkslno").ToString
            dto.trc_EDUSCODE = HttpContext.Current.Session.Item("UserCode")
            dto.trn_cur_user = _genFun.GetClientIPAddress()

            Dim status As Boolean = _OpConsolidateRefundBLL.SaveTransBlock(dto, "D")

            If status = True Then
                results.Add("success", "1")
            Else
                results.Add("success", "0")
            End If


            Return results
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Cancels selected saved lines. Every serial from labslno is sent with billtype "BL" and every
    ''' serial from opslno with billtype "RP", all in one list to CancelPartialBill.
    ''' </summary>
    <WebMethod()>
    Public Shared Function CancelSavedBill(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim results As New Dictionary(Of String, String)
        Dim _OpConsolidateRefundBLL As New OPConsolidateRefundBLL
        Dim _genFun As New GenFunction

        Dim DetailsList As New List(Of OPConsolidateRefundDto)


        Try
            ' Splitting an empty parameter yields one empty string, so an empty labslno or opslno
            ' still adds one DTO with an empty RFC_SLNO.
            Dim LabCancelSlnos As String() = paramData("labslno").Split(",")
            Dim OpCancelSlnos As String() = paramData("opslno").Split(",")
            Dim cancelled As Boolean = False
            For Each OpLabSlno As String In LabCancelSlnos
                Dim OPdto As New OPConsolidateRefundDto
                OPdto.RFC_SLNO = OpLabSlno
                OPdto.billtype = "BL"
                DetailsList.Add(OPdto)

            Next
            For Each OpSlno As String In OpCancelSlnos
                Dim OPdto As New OPConsolidateRefundDto
                OPdto.RFC_SLNO = OpSlno
                OPdto.billtype = "RP"
                DetailsList.Add(OPdto)
            Next

            cancelled = _OpConsolidateRefundBLL.CancelPartialBill(DetailsList)

            If cancelled = True Then
                ' Boolean.ToString gives "True", while failure is the literal "false", so client
                ' code that compares these must not depend on case.
                results.Add("success", cancelled.ToString)
            Else
                results.Add("success", "false")
            End If


            Return results
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try


    End Function


    ''' <summary>
    ''' Sets the page's hidden fields from the session user's rights for OP screen
    ''' CONSOLIDATEDREFUND in the session hospital. hidDelright gets "Y" only when Delete is
    ''' granted, otherwise "N", and hidBilluser gets the user details text.
    ''' </summary>
    Public Sub CheckRights()
        Try
            Dim _userRightsDto As New UserRightsDto
            Dim _userBll As New UserProfileBLL

            _userRightsDto = _userBll.GetUserRightsByUniqueid(Session.Item("UserCode"), "OP", "CONSOLIDATEDREFUND", Session.Item("HoCode"))


            If _userRightsDto.Delete Then
                hidDelright.Value = "Y"

            Else
                hidDelright.Value = "N"

            End If
            hidBilluser.Value = _userBll.GetUserDetails(Session.Item("UserCode"))
        Catch ex As Exception
            ' Errors are only logged. Any hidden field not yet set keeps its earlier value.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the default swipe machine for SwCode and returns it under the key "Bkc_Code". A
    ''' missing SwCode key or a failed lookup returns Nothing after logging.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GetSwipeMachine(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim results As New Dictionary(Of String, String)
        Dim _OpAdvancebll As New OPAdvanceBLL
        Dim _genFun As New GenFunction
        Try
            results.Add("Bkc_Code", _OpAdvancebll.GetDefaultSwipemachine(paramData("SwCode")))
            Return results

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try

    End Function
End Class
