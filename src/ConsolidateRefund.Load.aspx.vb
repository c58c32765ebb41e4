Imports System.Data
Imports System.Web.Services
Imports System.IO
Imports System.Text
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Globalization

Partial Class OP_ConsolidateRefund
    Inherits System.Web.UI.Page
    '=========================================================================
    ' FUNCTION NAME	: Page_Load
    ' ARGUMENTS     : Pass Sender as object and EventsArgs as EventArgs
    ' RETURN TYPE	: None
    ' DESCRIPTION	: Load Functions on Page Load event
    '=========================================================================
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before anything is loaded. The first-load
        ' setup below runs only when IsPostBack is false.
        Dim objGen As GenFunction
        Try
            objGen = New GenFunction
            objGen.CheckSession()
            If Not IsPostBack Then
                ' Only the first page load fills the shared settings and decimal count, so later
                ' handlers rely on values kept from here.
                _HospSettingDto = _SettingsBLL.GetHospitalSettings()
                Dim hdtoHosp As New HospitalDto
                Dim hBLL As New HospitalBLL
                Dim crtHosp As New Criteria
                hdtoHosp = hBLL.Retrieve(crtHosp)(0)
                ' The hospital's decimal count goes to the client in hidDecimal so that script can
                ' format amounts the same way the server does.
                decimalCount = Convert.ToDecimal(hdtoHosp.HospitalDecimal)
                'Set Hidden Val
                hidDecimal.Value = (decimalCount)
                hdnrefflag.Value = Request("refflag")
                ' A missing refflag query value comes through as an empty string, and it is stored
                ' as "0" so the client always reads a value.
                If hdnrefflag.Value = "" Then
                    hdnrefflag.Value = "0"
                End If
                hdnbillcount.Value = "0"
                hdnFinYear.Value = GetFinYear()
                ' The page starts in edit mode "S". GetFilterDetails treats only mode "D" as a
                ' view of an existing bill.
                hdnedit.Value = "S"
                LoadAuthority(Session("UserCode").ToString())
                ' The print and cancel buttons stay hidden until the client shows them.
                objGen.RunScript(Me, "$('#btnprint').css('display', 'none'); $('#btnCancel').css('display', 'none');", True)
                ' The next refund number here is built from the session's BLCode and the bill
                ' dropdown's value. GetPatient uses the blcode and opcacr sent by the client
                ' instead.
                lblrefundno.InnerText = New Cylaza.Mediware.CAS.Domain.OPConsolidateRefundBLL().GetRefundNo(Session("BLCode"), ddlBill.SelectedValue)
                Dim StrDate As String = New Cylaza.Mediware.CAS.Domain.OPConsolidateRefundBLL().GetDate()
                Dim refdate As Date = Nothing
                ' The server date comes back as a dd/MM/yyyy string and is parsed into refdate. It
                ' is then written back with the invariant culture, so the label keeps that pattern
                ' whatever the thread culture is.
                _genFun.ConvertToDate(StrDate, refdate, "dd/MM/yyyy")
                lblrefunddate.InnerText = refdate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Dim dttaxsetting As New DataTable
                dttaxsetting = hBLL.GetTaxSettings(Session("HoCode").ToString().Trim())
                ' hidMhcGst is set only when a tax-settings row exists for the session's HoCode.
                ' Otherwise it keeps its markup value.
                If dttaxsetting.Rows.Count > 0 Then
                    hidMhcGst.Value = dttaxsetting.Rows(0).Item("MHC_GST")
                End If
                CheckRights()
                Dim dtSwipe As New DataTable
                Dim opadvbll As New OPAdvanceBLL
                dtSwipe = opadvbll.GetSwipemachines()
                If dtSwipe.Rows.Count > 0 Then
                    ddlSwipePOP.DataSource = dtSwipe
                    ddlSwipePOP.DataTextField = "Swc_Desc"
                    ddlSwipePOP.DataValueField = "Bkc_Code"
                    ddlSwipePOP.DataBind()
                End If
                ' The "--Select--" item with value 0 is inserted after any binding, so it stays at
                ' index 0 even when no swipe machines are returned.
                ddlSwipePOP.Items.Insert(0, (New ListItem("--Select--", "0")))
            End If
        Catch Ex As Exception
            ' Failures are only logged here, so the page still renders with whatever fields were
            ' set before the exception.
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + Ex.Message + " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, Ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds a financial-year label from the refund date and the month the year starts. A start
    ''' month of 1 gives the four-digit calendar year. Otherwise it joins two two-digit years.
    ''' </summary>
    Private Function GetFinYear() As String
        Dim OPRFBLL As New Cylaza.Mediware.CAS.Domain.OPRefundBLL
        Dim FinYear As String = ""
        Try
            Dim oPRDate As Date = OPRFBLL.GetRefDate
            Dim HON_FMONTH As Integer = OPRFBLL.GetHON_FMONTH
            If HON_FMONTH = 1 Then
                FinYear = oPRDate.Year
            ElseIf Convert.ToInt32(oPRDate.Month) >= HON_FMONTH Then
                ' This case covers a date on or after the start month. For example, with the year
                ' starting in month 4, a date in month 5 whose two-digit year is 30 gives "3031".
                FinYear = oPRDate.ToString("yy") + (Convert.ToInt64(oPRDate.ToString("yy")) + 1).ToString()
            Else
                ' This case covers a date before the start month, which belongs to the year that
                ' began earlier. With the same start month, a date in month 2 gives "2930".
                FinYear = (Convert.ToInt64(oPRDate.ToString("yy")) - 1).ToString() + oPRDate.ToString("yy")
            End If
            Return FinYear
        Catch Ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + Ex.Message + " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, Ex, "", "")
            ' On failure the error is logged and Nothing is returned, so hdnFinYear receives no
            ' value.
            Return Nothing
        End Try
    End Function
    Private Sub LoadAuthority(ByVal usercode As String)
        Dim OPADVBLL As New OPAdvanceBLL
        Dim dtAuth As New DataTable
        dtAuth = OPADVBLL.GetDiscountAuthority(usercode)
        DdlAuthority.DataSource = dtAuth
        DdlAuthority.DataTextField = "DAC_DESC"
        DdlAuthority.DataValueField = "DA_CODE"
        DdlAuthority.DataBind()
        ' The placeholder is inserted after DataBind because binding replaces the existing items
        ' when AppendDataBoundItems is not set.
        DdlAuthority.Items.Insert(0, (New ListItem("--Select--", "0")))
    End Sub
    <System.Web.Services.WebMethod()> _
    Public Shared Function GetPatient(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim _paramlist As New ArrayList
        Dim DictRet As New Dictionary(Of String, String)
        Dim consolrfbll As New OPConsolidateRefundBLL
        Dim _gendt As New DataTable
        Dim sbPartialSave As New StringBuilder
        Dim icount As Integer = 0
        Dim _settingBll As New SettingsBLL
        Dim _hospsetDto As New HospitalSettingsDto
        ' This call is outside the Try, so a failure here reaches the caller as an exception
        ' instead of a logged Nothing.
        _hospsetDto = _settingBll.GetHospitalSettings()
        Dim stropno As String = ""

        Dim _genFun As New GenFunction
        Try
            ' OP numbers are left-padded with zeros to six characters. For example, "123" becomes
            ' "000123", and longer values are unchanged.
            stropno = paramData("opno").PadLeft(6, "0"c)
            _gendt = consolrfbll.GetPatientDetails(stropno, paramData("opcacr"), paramData("opddate"), paramData("mhcode"))
            If _gendt.Rows.Count > 0 Then
                DictRet.Add("opno", stropno)
                ' A blank PtPhoto falls back to the placeholder image. Otherwise the URL is built
                ' under the web image path.
                If _gendt.Rows(0).Item("PtPhoto").ToString <> "" Then
                    DictRet.Add("photo", _hospsetDto.WebImagePath + "/PatientPhoto/" + _gendt.Rows(0).Item("PtPhoto").ToString)
                Else
                    DictRet.Add("photo", "../img/nophoto.png")
                End If
                DictRet.Add("ptno", _gendt.Rows(0).Item("pt_no").ToString)
                ' Any dots are stripped and exactly one is appended. For example, "Dr" and "Dr."
                ' both become "Dr.", and an empty alias becomes ".".
                DictRet.Add("salutation", _gendt.Rows(0).Item("sac_alias").ToString.Replace(".", "") + ".")
                DictRet.Add("name", _gendt.Rows(0).Item("PTC_PTNAME").ToString)
                DictRet.Add("gender", _gendt.Rows(0).Item("PTC_SEX").ToString)
                DictRet.Add("age", _gendt.Rows(0).Item("ages").ToString)
                DictRet.Add("docname", _gendt.Rows(0).Item("DOC_NAME").ToString)
                DictRet.Add("docode", _gendt.Rows(0).Item("do_code").ToString)
                DictRet.Add("customername", _gendt.Rows(0).Item("CUC_NAME").ToString)
                DictRet.Add("cucode", _gendt.Rows(0).Item("cu_code").ToString)
                DictRet.Add("insurname", _gendt.Rows(0).Item("INC_DESC").ToString)
                DictRet.Add("insslno", _gendt.Rows(0).Item("INS_SLNO").ToString)
                DictRet.Add("CopaydedInsslno", _gendt.Rows(0).Item("Opc_Copayded_Insslno").ToString)
                DictRet.Add("CopaydedCucode", _gendt.Rows(0).Item("Opc_Copayded_Cucode").ToString)
                DictRet.Add("CopaydedCucname", _gendt.Rows(0).Item("Opc_Copayded_Custname").ToString)
                DictRet.Add("schmname", _gendt.Rows(0).Item("SCC_DESC").ToString)
                DictRet.Add("sccode", _gendt.Rows(0).Item("SC_CODE").ToString)
                DictRet.Add("vscslno", _gendt.Rows(0).Item("op_vistno").ToString)
                DictRet.Add("opcslno", _gendt.Rows(0).Item("opc_slno").ToString)

                Dim dtcansub As DataTable
                ' Earlier refunds for the visit are listed by op_vistno, while the bill lookups
                ' below use opc_slno.
                dtcansub = consolrfbll.GetCancelbilldetl(_gendt.Rows(0).Item("op_vistno").ToString())
                If dtcansub.Rows.Count > 0 Then
                    ' The row count is returned as cancelledcount so the client knows how many
                    ' earlier refunds exist.
                    icount = dtcansub.Rows.Count
                    sbPartialSave.AppendLine("<table id='grdcancelled' runat='server' border='0' cellpadding='4' cellspacing='0' class='CommonTable dataTable' Style = 'margin-left: 0px; width:100%;' > ")
                    sbPartialSave.AppendLine("<thead>")
                    sbPartialSave.AppendLine("<tr role='row'><th class='TAL'>Sl#</th><th class='TAL'> Refund #</th><th class='TAL'> Refund Date</th>")
                    sbPartialSave.AppendLine("<th class='TAR'>Gross Amt</th><th class='TAR'>Discount</th><th class='TAR'>Net Amt</th><th class='TAR'>Patient Refundable</th>")
                    sbPartialSave.AppendLine("<th class='TAR'>Credit</th></tr></thead><tbody>")
                    For valiter As Integer = 0 To dtcansub.Rows.Count - 1
                        sbPartialSave.AppendLine("<tr> <td class='TAL'>" + (valiter + 1).ToString() + "</td><td class='TAL'>" + dtcansub.Rows(valiter).Item("RF_NO").ToString + "<input type='hidden' runat ='server' id='hdnrfslno' value ='" + dtcansub.Rows(valiter).Item("RFC_SLNO").ToString + "'  /></td>")
                        ' The date text is parsed with CDate, which uses the current culture. It
                        ' is then written with the invariant culture in a fixed pattern.
                        sbPartialSave.AppendLine("<td class='TAL'>" + CDate(dtcansub.Rows(valiter).Item("RFD_DATE").ToString()).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) + "<input type='hidden' runat ='server' id='hdnmodule' value ='" + dtcansub.Rows(valiter).Item("billmode").ToString + "'  /></td>")
                        sbPartialSave.AppendLine(" <td class='TAR'>" + dtcansub.Rows(valiter).Item("RFN_GROAMT").ToString + "</td><td class='TAR'>" + dtcansub.Rows(valiter).Item("RFN_DISAMT").ToString + "</td><td class='TAR'>" + dtcansub.Rows(valiter).Item("RFN_NETAMT").ToString + "</td>")
                        sbPartialSave.AppendLine(" <td class='TAR'>" + dtcansub.Rows(valiter).Item("RPN_RTPTPAYABLE").ToString + "</td><td class='TAR'>" + dtcansub.Rows(valiter).Item("BMN_RTCREDIT").ToString + "</td>")
                    Next
                End If
                sbPartialSave.AppendLine("</tbody></table>")
                '---Transaction Block----

                Dim trn As New OPConsolidateRefundDto
                trn.trc_module = "OP"
                trn.trc_screen = "CRGN"
                trn.trc_pkslno = _gendt.Rows(0).Item("opc_slno").ToString()
                trn.trc_MACHINE = _genFun.GetClientIPAddress()
                trn.trc_OSUSER = System.Web.HttpContext.Current.Session("UserCode")
                trn.trc_EDUSCODE = System.Web.HttpContext.Current.Session("UserCode")
                trn.trn_cur_user = _genFun.GetClientIPAddress()
                ' Mode "D" runs before the block count is read, and mode "S" is saved only when no
                ' other block is counted. The order matters because the count must reflect the
                ' state after the "D" call.
                consolrfbll.SaveTransBlock(trn, "D")
                ' trc_pkslno is the patient's opc_slno, so the block count is taken against this
                ' bill.
                Dim dtBlockCount As DataTable = consolrfbll.GetBlockCount(trn)
                If dtBlockCount.Rows.Count > 0 Then
                    ' A counts value of "0" saves the block with "S" and adds no block keys. Any
                    ' other value returns the blocking machine, user and name with transblock "1".
                    If dtBlockCount.Rows(0).Item("counts").ToString = "0" Then
                        consolrfbll.SaveTransBlock(trn, "S")
                    Else
                        DictRet.Add("blockmachiene", dtBlockCount.Rows(0).Item("trc_MACHINE").ToString())
                        DictRet.Add("blockuser", dtBlockCount.Rows(0).Item("trc_OSUSER").ToString())
                        DictRet.Add("blockusername", dtBlockCount.Rows(0).Item("USC_NAME").ToString())
                        DictRet.Add("transblock", "1")
                    End If
                Else
                    ' When the count query returns no rows, the block is saved and empty block
                    ' fields with transblock "0" are returned.
                    consolrfbll.SaveTransBlock(trn, "S")
                    DictRet.Add("blockmachiene", "")
                    DictRet.Add("blockuser", "")
                    DictRet.Add("blockusername", "")
                    DictRet.Add("transblock", "0")
                End If
                '--End-----
                DictRet.Add("refundno", consolrfbll.GetRefundNo(paramData("blcode"), paramData("opcacr")))
                Dim StrDate As String = consolrfbll.GetDate()
                Dim refdate As Date = Nothing
                _genFun.ConvertToDate(StrDate, refdate, "dd/MM/yyyy")
                DictRet.Add("refunddate", refdate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))

                ' Item(0) to Item(2) of the master-bill list go to the client. Item(2) and Item(3)
                ' also feed the detail call on the next line.
                _paramlist = GetMasterBill(_gendt.Rows(0).Item("opc_slno").ToString(), "", "", paramData("taxEnabled"))
                DictRet.Add("billmast", _paramlist(0).ToString())
                DictRet.Add("billno", _paramlist(1).ToString())
                DictRet.Add("billtype", _paramlist(2).ToString())

                ' The arguments are read from the master-bill list before _paramlist is
                ' reassigned, so _paramlist(3) and _paramlist(2) still come from GetMasterBill.
                _paramlist = GetRefundDetailBill(_gendt.Rows(0).Item("op_vistno").ToString(), _paramlist(3).ToString(), _gendt.Rows(0).Item("opc_slno").ToString(), _paramlist(2).ToString(), paramData("taxEnabled"))
                DictRet.Add("billdtl", _paramlist(0).ToString())

                Dim ArrBill As ArrayList
                ' _paramlist now holds the detail list, and its Item(1) is passed in. As in
                ' GetFilterDetails, only items 0 to 5, 15 and 16 are returned.
                ArrBill = GetConsoleBillLoad(_gendt.Rows(0).Item("opc_slno").ToString(), paramData("opcacr"), _paramlist(1).ToString(), "", "")
                DictRet.Add("ConsoleBill", ArrBill(0))
                DictRet.Add("gross", ArrBill(1))
                DictRet.Add("disamt", ArrBill(2))
                DictRet.Add("net", ArrBill(3))
                DictRet.Add("copay", ArrBill(4))
                DictRet.Add("deduct", ArrBill(5))

                DictRet.Add("partialsave", sbPartialSave.ToString)

                DictRet.Add("cancelledcount", icount.ToString())
                DictRet.Add("NonInsuredAmt", ArrBill(15))
                DictRet.Add("NonInsuredTax", ArrBill(16))
            Else
                ' No matching patient returns opcslno "0" and transblock "0" without taking a
                ' block.
                DictRet.Add("opcslno", "0")
                DictRet.Add("transblock", "0")
            End If
            Return DictRet
        Catch Ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + Ex.Message + " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, Ex, "", "")
            ' If patient rows were loaded before the failure, the same opc_slno used as trc_pkslno
            ' is passed to EndBlock under the key pkslno. The caller then receives Nothing.
            If _gendt.Rows.Count > 0 Then EndBlock(New Dictionary(Of String, String) From {{"pkslno", _gendt.Rows(0).Item("opc_slno").ToString()}})
            Return Nothing
        End Try
    End Function
End Class
