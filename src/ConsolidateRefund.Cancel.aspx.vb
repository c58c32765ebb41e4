Imports System.Web.Services
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Data.SqlClient
Imports System.Web.Services.Protocols



Partial Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page    'OBJECT FOR ErrorLog FILES


    Public Shared Function GetRefundDetailBilllist(ByVal rocslno As String, ByVal type As String, ByVal billslno As String, Optional billtype As String = "", Optional taxEnabled As String = "") As String

        Dim _OpCOnsolidateRefundBLL As New OPConsolidateRefundBLL
        Dim str As New Text.StringBuilder
        Dim _HospitalBll As New HospitalBLL
        Dim _genFunc As New GenFunction
        Dim hdto As New HospitalDto
        Dim c As New Criteria
        Dim precission As Decimal
        Try
            hdto = _HospitalBll.Retrieve(c)(0)
            precission = Convert.ToDecimal(hdto.HospitalDecimal)
            str.AppendLine("<table id='grdrefundbill' border='0' cellpadding='4' cellspacing='0' class='CommonTable dataTable' Style = 'margin-left: 0px; width:100%;' > ")
            str.AppendLine("<thead>")
            Select Case type
                Case "OP"

                    str.AppendLine("<tr role='row'><th class='TAL'>Sl#</th><th class='TAL'>Refund #</th><th class='TAL'>Refund Date</th>")
                    str.AppendLine("<th class='TAL'>Procedure</th><th class='TAL'>Doctor</th><th class='TAR'>Refund Amt</th>")
                    str.AppendLine("<th class='TAR'>Disc %</th><th class='TAR'>Discount</th><th class='TAR'>Net Refund</th>")
                    str.AppendLine("<th class='TAR'>Copayment</th><th class='TAR'>Deduct</th>")
                    If taxEnabled <> "N" Then
                        str.AppendLine("<th class='TAR'>Tax %</th><th class='TAR'>Tax-Cash</th><th class='TAR'>Tax-Credit</th>")
                    End If
                    str.AppendLine("<th class='TAC'>Insured</th></tr></thead><tbody>")
                    Dim getOPBillList As DataTable
                    Dim x As Integer
                    getOPBillList = _OpCOnsolidateRefundBLL.LoadRecieptDetailRefund(rocslno, billslno)
                    If getOPBillList.Rows.Count > 0 Then
                        For x = 0 To getOPBillList.Rows.Count - 1
                            str.AppendLine("<tr> <td class='TAL'>" & (x + 1).ToString & "</td>")
                            str.AppendLine("<td class='TAL'>" & getOPBillList.Rows(x).Item("RF_NO").ToString & "<input type='hidden' runat ='server' id='hdnrfslno' value ='" & getOPBillList.Rows(x).Item("RFC_SLNO").ToString & "'  /></td>")
                            str.AppendLine("<td class='TAL'>" & _genFunc.GetDateString(CDate(getOPBillList.Rows(x).Item("RFD_DATE")), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            str.AppendLine("<td class='TAL'>" & getOPBillList.Rows(x).Item("PDC_DESC").ToString & "</td>")
                            str.AppendLine("<td class='TAL'>" & getOPBillList.Rows(x).Item("DOC_NAME").ToString & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("RPN_GROAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & getOPBillList.Rows(x).Item("RPN_DISPER").ToString & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("RPN_DISAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("RPN_NETAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("RPN_RTCOPAYMENT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("RPN_RTDEDUCT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")

                            If taxEnabled <> "N" Then
                                str.AppendLine(" <td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("Rfn_Taxper").ToString, 2, TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine(" <td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("Rfn_Tottaxch").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine(" <td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("Rfn_Tottaxcr").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            End If

                            If getOPBillList.Rows(x).Item("RPC_SCHEME").ToString = "Y" Then
                                str.AppendLine(" <td class='TAC'>  <img src='../Img/umbrella.png'></img></td> </tr>")
                            Else
                                str.AppendLine(" <td class='TAC'></td> </tr>")
                            End If

                        Next
                    End If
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
                    Dim getOPBillList As DataTable
                    Dim x As Integer
                    getOPBillList = _OpCOnsolidateRefundBLL.LoadBillDetailRefund(rocslno, billslno)
                    If getOPBillList.Rows.Count > 0 Then
                        For x = 0 To getOPBillList.Rows.Count - 1
                            str.AppendLine("<tr> <td class='TAL'>" & (x + 1).ToString & "</td>")
                            str.AppendLine("<td class='TAL'>" & getOPBillList.Rows(x).Item("RF_NO").ToString & "<input type='hidden' runat ='server' id='hdnrfslno' value ='" & getOPBillList.Rows(x).Item("RFC_SLNO").ToString & "'  /></td>")
                            str.AppendLine("<td class='TAL'>" & _genFunc.GetDateString(CDate(getOPBillList.Rows(x).Item("RFD_DATE")), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                            str.AppendLine("<td class='TAL'>" & getOPBillList.Rows(x).Item("PDC_DESC").ToString & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("rfn_qty").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("PDN_RATE").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & getOPBillList.Rows(x).Item("BMN_DISPER").ToString & "</td>")

                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("rfN_DISAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & _
                                    FormatNumber(getOPBillList.Rows(x).Item("rfN_NETAMT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("RPN_RTCOPAYMENT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("RPN_RTDEDUCT").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            If taxEnabled <> "N" Then
                                str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("Rfn_Taxper").ToString, 2, TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("Rfn_Tottaxch").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                                str.AppendLine("<td class='TAR'>" & FormatNumber(getOPBillList.Rows(x).Item("Rfn_Tottaxcr").ToString, Convert.ToInt32(precission), TriState.UseDefault, TriState.UseDefault, TriState.False) & "</td>")
                            End If

                            If getOPBillList.Rows(x).Item("RPC_SCHEME").ToString = "Y" Then
                                str.AppendLine(" <td class='TAC'>  <img src='../Img/umbrella.png'></img></td> </tr>")
                            Else
                                str.AppendLine(" <td class='TAC'></td> </tr>")
                            End If

                        Next
                    End If
            End Select
            str.AppendLine("</tbody></table>")
            GetRefundDetailBilllist = str.ToString()
        Catch ex As Exception
            _genFunc.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try
    End Function

    <WebMethod()>
    Public Shared Function DeleteRefundConsole(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim StrResult As New Dictionary(Of String, String)
        Dim _opConCalcelBll As New OPConsolidateRefundBLL
        Dim _genFun As New GenFunction
        Dim billDate As Date
        Dim CancelDate As Date
        Dim counter As Integer = 0
        Dim success As Boolean = False
        Dim DetailsList As New List(Of OPConsolidateRefundDto)
        Dim CancelDT As New DataTable
        Dim _applog As New ApplogDto
        Dim ds As DataTable
        Dim closedate As String = "0"
        Try
            Dim daystr() As String = paramData("applog").ToString.Split((","))
            Dim cdto, cdto1, cdto3 As OPConsolidateRefundDto
            cdto3 = New OPConsolidateRefundDto
            cdto3.ROC_SLNO = paramData("rocslno").ToString
            cdto3.ROC_CACR = _opConCalcelBll.LoadRefund(paramData("rocslno").ToString).Rows(0)("ROC_CACR").ToString
            Dim chk As String = _opConCalcelBll.BackDaysEditing(paramData("rocslno").ToString)
            If chk <> Nothing Then
                StrResult.Add("success", False)
                StrResult.Add("Msg", chk)
                Return StrResult
            Else
                closedate = _opConCalcelBll.GetOPdaycloseOPBillRefund(paramData("rocslno").ToString, HttpContext.Current.Session.Item("OpCounter"))
                If Convert.ToInt32(closedate) > 0 Then
                    StrResult.Add("success", False)
                    StrResult.Add("Msg", "Cannot cancel this bill. User wise cash close/Day close had done")
                    Return StrResult
                End If

            End If

            cdto3.ROC_CANCEL = "C"
            cdto3.DetailsType = "Deleted"
            DetailsList.Add(cdto3)
            If cdto3.ROC_CACR = "R" Then
                cdto1 = New OPConsolidateRefundDto
                cdto1.DetailsType = "UpdateCreditLimit"
                cdto1.CREDIT_GIVEN = daystr(14)
                Dim strbill As String = daystr(12).ToString() & " " & TimeOfDay.ToString("hh:mm:ss tt")
                _genFun.ConvertToDate(strbill, CancelDate, "dd/MM/yyyy hh:mm:ss tt")
                cdto1.FROM_DATE = CancelDate
                cdto1.PT_NO = daystr(6)
                cdto1.CU_CODE = daystr(13)
                cdto1.MH_CODE = daystr(11)
                DetailsList.Add(cdto1)
            End If

            _applog.APC_MODULE = "OP"
            _applog.APC_DOCNO = daystr(0)
            Dim billdatestr As String = daystr(1).ToString() & " " & TimeOfDay.ToString("hh:mm:ss tt")
            _genFun.ConvertToDate(billdatestr, billDate, "dd/MM/yyyy hh:mm:ss tt")

            _applog.APD_DOCDATE = billDate
            _applog.APC_TYPE = daystr(2)
            _applog.APC_BEFORE = daystr(3)
            _applog.APC_ACTION = "M"
            _applog.APC_AFTER = daystr(5)
            _applog.PT_NO = daystr(6)
            _applog.US_CODE = HttpContext.Current.Session.Item("UserCode").ToString
            _applog.APC_REASON = daystr(8).Replace("$*$", ",")
            _applog.DA_CODE = daystr(9)
            _applog.CREATED_US_CODE = HttpContext.Current.Session.Item("UserCode").ToString
            _applog.apc_mhcode = HttpContext.Current.Session.Item("HoCode").ToString
            _applog.APC_MACHINE = _genFun.GetClientIPAddress()
            _applog.APC_OSUSER = Environment.UserName()
            _applog.APC_MODULEFROM = "Outpatient " & AssemblyInfo.GetVersionNumber

            cdto = New OPConsolidateRefundDto
            cdto.DetailsType = "UpdateRefundRecieptMast"
            cdto.ROC_SLNO = paramData("rocslno").ToString
            cdto.RFC_CANCEL = "C"
            DetailsList.Add(cdto)

            ds = _opConCalcelBll.LoadRecieptRfslno(paramData("rocslno").ToString)
            If ds.Rows.Count > 0 Then
                For counter = 0 To ds.Rows.Count - 1
                    Dim cdto2 As New OPConsolidateRefundDto
                    cdto2.DetailsType = "UpdateRefundRecieptDetail"
                    cdto2.RFC_SLNO = ds.Rows(counter).Item("RFC_SLNO").ToString
                    cdto2.RFC_CANCEL = "C"
                    DetailsList.Add(cdto2)
                Next
            End If
            Dim cdto4 As New OPConsolidateRefundDto
            cdto4.DetailsType = "UpdateRefundBillMast"
            cdto4.ROC_SLNO = paramData("rocslno").ToString
            cdto4.RFC_CANCEL = "C"
            DetailsList.Add(cdto4)


            ds = _opConCalcelBll.LoadBillRfslno(paramData("rocslno").ToString)
            If ds.Rows.Count > 0 Then
                For counter = 0 To ds.Rows.Count - 1
                    Dim cdto2 As New OPConsolidateRefundDto
                    cdto2.DetailsType = "UpdateRefundBillDetail"
                    cdto2.RFC_SLNO = ds.Rows(counter).Item("RFC_SLNO").ToString
                    cdto2.RFC_CANCEL = "C"
                    DetailsList.Add(cdto2)
                Next
            End If

            success = _opConCalcelBll.SaveOPBillRefund(DetailsList, _applog, "D")

            StrResult.Add("success", success)
            Return StrResult

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try


    End Function

    <WebMethod()>
    Public Shared Function EndBlock(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)


        Dim results As New Dictionary(Of String, String)
        Dim _OpAdvanceBLL As New OPConsolidateRefundBLL
        Dim _genFun As New GenFunction
        Try

            Dim dto As New OPConsolidateRefundDto
            dto.trc_module = "OP"
            dto.trc_screen = "CRGN"
            dto.trc_pkslno = paramData("pkslno").ToString
            dto.trc_EDUSCODE = HttpContext.Current.Session.Item("UserCode")
            dto.trn_cur_user = _genFun.GetClientIPAddress()

            Dim status As Boolean = _OpAdvanceBLL.SaveTransBlock(dto, "D")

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

    <WebMethod()>
    Public Shared Function CancelSavedBill(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim results As New Dictionary(Of String, String)
        Dim _OpAdvanceBLL As New OPConsolidateRefundBLL
        Dim _genFun As New GenFunction

        Dim DetailsList As New List(Of OPConsolidateRefundDto)


        Try
            Dim OpCancelBillSlnos As String() = paramData("labslno").ToString().Split(",")
            Dim OpCancelBillSlnos1 As String() = paramData("opslno").ToString().Split(",")
            Dim tokencounter As Boolean = False
            For Each OpLabSlno As String In OpCancelBillSlnos
                Dim OPdto As New OPConsolidateRefundDto
                OPdto.RFC_SLNO = OpLabSlno
                OPdto.billtype = "BL"
                DetailsList.Add(OPdto)

            Next
            For Each OpSlno As String In OpCancelBillSlnos1
                Dim OPdto As New OPConsolidateRefundDto
                OPdto.RFC_SLNO = OpSlno
                OPdto.billtype = "RP"
                DetailsList.Add(OPdto)
            Next

            tokencounter = _OpAdvanceBLL.CancelPartialBill(DetailsList)

            If tokencounter = True Then
                results.Add("success", tokencounter.ToString)
            Else
                results.Add("success", "false")
            End If


            Return results
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try


    End Function


    Public Sub CheckRights()
        Try
            Dim _userRightsDto As New UserRightsDto
            Dim _userRightsBLL As New MenuBLL
            Dim _dt As New DataTable()

            Dim sbValidation As New Text.StringBuilder
            Dim str As String = ""
            Dim _userBll As New UserProfileBLL

            Dim ret As DataTable
            _userRightsDto = _userBll.GetUserRightsByUniqueid(Session.Item("UserCode"), "OP", "CONSOLIDATEDREFUND", Session.Item("HoCode"))


            If _userRightsDto.Delete Then
                hidDelright.Value = "Y"

            Else
                hidDelright.Value = "N"

            End If
            hidBilluser.Value = _userBll.GetUserDetails(Session.Item("UserCode"))
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub

    <WebMethod()>
    Public Shared Function GetSwipeMachine(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim StrResult As New Dictionary(Of String, String)
        Dim _OpAdvancebll As New OPAdvanceBLL
        Dim _genFun As New GenFunction
        Dim Swipecode As String = ""
        Try
            Dim SwCode As String = paramData("SwCode")

            Swipecode = _OpAdvancebll.GetDefaultSwipemachine(SwCode)
            StrResult.Add("Bkc_Code", Swipecode)
            Return StrResult

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try

    End Function
End Class
