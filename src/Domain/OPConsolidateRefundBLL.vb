Imports System.Data
Imports Npgsql
Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Data layer of the OP consolidated refund page. It reads the consolidated bill of a visit with its
    ''' patient, receipts and lab bills, the refund lines still pending on them (refund_line, RP for an
    ''' OP receipt's item and BL for a lab bill's item) grouped by procedure category, and a saved
    ''' consolidated refund; it saves and cancels a refund in one transaction, numbers refunds, and
    ''' keeps the transaction block that stops two users working on one bill at the same time.
    ''' </summary>
    Public Class OPConsolidateRefundBLL

        ''' <summary>
        ''' A line is pending while no consolidated refund has taken it (roc_slno null) and it is
        ''' not cancelled. The spliced text needs refund_line aliased as l. TakeLine and
        ''' CancelPartialBill use it in their UPDATEs too, so a line already taken or cancelled
        ''' matches no row and is left untouched without error.
        ''' </summary>
        Private Const Pending As String = "l.roc_slno is null and l.rfc_cancel = 'N'"

        ''' <summary>
        ''' Shared by GetPatientDetails and LoadRefund; needs alias o for op_consolidated and the
        ''' aliases of PatientJoins. Text columns are coalesced to '' so a missing master row reads
        ''' as empty. Age is whole years from birth to today with 'Y' appended, e.g. a day short of
        ''' 41 years gives '40Y'; no birth date gives '0Y'. The copay columns stay nullable.
        ''' </summary>
        Private Const PatientColumns As String =
            "o.pt_no, coalesce(p.sac_alias, '') as sac_alias, coalesce(p.ptc_ptname, '') as PTC_PTNAME, " &
            "coalesce(p.ptc_sex, '') as PTC_SEX, " &
            "coalesce(extract(year from age(current_date, p.ptd_dob))::int::text, '0') || 'Y' as ages, " &
            "coalesce(d.doc_name, '') as DOC_NAME, coalesce(o.do_code, '') as do_code, " &
            "coalesce(c.cuc_name, '') as CUC_NAME, coalesce(o.cu_code, '') as cu_code, " &
            "coalesce(i.inc_desc, '') as INC_DESC, coalesce(o.ins_slno, '') as INS_SLNO, " &
            "coalesce(s.scc_desc, '') as SCC_DESC, coalesce(o.sc_code, '') as SC_CODE, " &
            "o.opc_copayded_insslno, o.opc_copayded_cucode, o.opc_copayded_custname "

        ''' <summary>
        ''' All left joins, so the visit row is kept when the patient, doctor, customer, insurer or
        ''' scheme row is missing; the gaps become '' through PatientColumns.
        ''' </summary>
        Private Const PatientJoins As String =
            "left join patient p on p.pt_no = o.pt_no " &
            "left join doctor d on d.do_code = o.do_code " &
            "left join customer c on c.cu_code = o.cu_code " &
            "left join insurer i on i.ins_slno = o.ins_slno " &
            "left join scheme s on s.sc_code = o.sc_code "

        ''' <summary>
        ''' SELECT and FROM for OP receipt refund lines, renaming amounts to the receipt names
        ''' (RPN_...) the page reads; callers append a clause starting with "where". The doctor join
        ''' is left, so a line without a doctor still returns with DOC_NAME ''. The inner join drops
        ''' a line whose pd_code has no procedure row.
        ''' </summary>
        Private Const ReceiptLineColumns As String =
            "select l.rf_no, l.rfc_slno, l.rfd_date, p.pdc_desc, coalesce(d.doc_name, '') as DOC_NAME, " &
            "l.rfn_groamt as RPN_GROAMT, l.rfn_disper as RPN_DISPER, l.rfn_disamt as RPN_DISAMT, " &
            "l.rfn_netamt as RPN_NETAMT, l.rfn_copayment as RPN_RTCOPAYMENT, l.rfn_deduct as RPN_RTDEDUCT, " &
            "l.rfn_taxper, l.rfn_tottaxch, l.rfn_tottaxcr, l.rfc_scheme as RPC_SCHEME " &
            "from refund_line l join procedure p on p.pd_code = l.pd_code " &
            "left join doctor d on d.do_code = l.do_code "

        ''' <summary>
        ''' The lab bill counterpart: quantity and rate replace gross and doctor. The discount
        ''' percentage is named BMN_DISPER, while copayment and deduction keep the receipt names
        ''' RPN_RTCOPAYMENT and RPN_RTDEDUCT.
        ''' </summary>
        Private Const BillLineColumns As String =
            "select l.rf_no, l.rfc_slno, l.rfd_date, p.pdc_desc, l.rfn_qty, l.rfn_rate as PDN_RATE, " &
            "l.rfn_disper as BMN_DISPER, l.rfn_disamt, l.rfn_netamt, l.rfn_copayment as RPN_RTCOPAYMENT, " &
            "l.rfn_deduct as RPN_RTDEDUCT, l.rfn_taxper, l.rfn_tottaxch, l.rfn_tottaxcr, l.rfc_scheme as RPC_SCHEME " &
            "from refund_line l join procedure p on p.pd_code = l.pd_code "

        ''' <summary>
        ''' Opening of the per-category totals. Gross, discount and net are split by billmode: RP
        ''' into the op columns and BL into the lab columns, each 0 when the category has no line of
        ''' that mode. totrefund adds both. E.g. RP net 300 and BL net 200 give oprefund 300,
        ''' labrefund 200, totrefund 500. It ends with a comma, so callers must add further columns
        ''' before CategoryJoins.
        ''' </summary>
        Private Const CategoryAmounts As String =
            "select pc.pcc_desc, pc.pc_code, " &
            "coalesce(sum(l.rfn_groamt) filter (where l.billmode = 'RP'), 0) as opgro, " &
            "coalesce(sum(l.rfn_disamt) filter (where l.billmode = 'RP'), 0) as opdis, " &
            "coalesce(sum(l.rfn_netamt) filter (where l.billmode = 'RP'), 0) as oprefund, " &
            "coalesce(sum(l.rfn_groamt) filter (where l.billmode = 'BL'), 0) as labgro, " &
            "coalesce(sum(l.rfn_disamt) filter (where l.billmode = 'BL'), 0) as labdis, " &
            "coalesce(sum(l.rfn_netamt) filter (where l.billmode = 'BL'), 0) as labrefund, " &
            "sum(l.rfn_netamt) as totrefund, "

        ''' <summary>
        ''' Inner joins: a line whose procedure or procedure category is missing is left out of
        ''' every total.
        ''' </summary>
        Private Const CategoryJoins As String =
            "from refund_line l join procedure p on p.pd_code = l.pd_code " &
            "join procedure_category pc on pc.pc_code = p.pc_code "

        ''' <summary>
        ''' Groups by both code and description so pcc_desc may be selected, then orders the rows by
        ''' description.
        ''' </summary>
        Private Const CategoryOrder As String = "group by pc.pc_code, pc.pcc_desc order by pc.pcc_desc"

        Public Function GetPatientDetails(ByVal opno As String, ByVal cacr As String, ByVal billDate As String, ByVal hoCode As String) As DataTable
            ' Finds the consolidated bill of opno for cash/credit cacr in hospital hoCode.
            ' billDate must be 'DD/MM/YYYY', as to_date reads it that way, and only the date part
            ' of opd_date is compared. op_vistno and opc_slno are the keys the other reads here
            ' take. It returns several rows if several bills match, none if none do.
            Return Db.Table("select coalesce(p.ptc_photo, '') as PtPhoto, " & PatientColumns & ", o.op_vistno, o.opc_slno " &
                            "from op_consolidated o " & PatientJoins &
                            "where o.op_no = @p0 and o.opc_cacr = @p1 and o.opd_date::date = to_date(@p2, 'DD/MM/YYYY') and o.mh_code = @p3",
                            opno, cacr, billDate, hoCode)
        End Function

        Public Function GetCancelbilldetl(ByVal visitSlno As String) As DataTable
            ' All pending lines of every consolidated bill of the visit, oldest first by date,
            ' then serial. It joins on op_vistno, so a visit with several consolidated bills lists
            ' the lines of all of them. billmode tells RP from BL.
            Return Db.Table("select l.rf_no, l.rfc_slno, l.rfd_date, l.billmode, l.rfn_groamt, l.rfn_disamt, l.rfn_netamt, " &
                            "l.rfn_ptpayable as RPN_RTPTPAYABLE, l.rfn_credit as BMN_RTCREDIT " &
                            "from refund_line l join op_consolidated o on o.opc_slno = l.opc_slno " &
                            "where o.op_vistno = @p0 and " & Pending & " order by l.rfd_date, l.rfc_slno", visitSlno)
        End Function

        Public Function GetRefundDetails(ByVal visitSlno As String) As DataTable
            ' Same lines and order as GetCancelbilldetl, with only the mode and serial of each.
            Return Db.Table("select l.billmode, l.rfc_slno " &
                            "from refund_line l join op_consolidated o on o.opc_slno = l.opc_slno " &
                            "where o.op_vistno = @p0 and " & Pending & " order by l.rfd_date, l.rfc_slno", visitSlno)
        End Function

        Public Function Getreceiptmast(ByVal opcslno As String) As DataTable
            ' Each receipt of the consolidated bill, oldest first. RPN_REFUND and REFUNDTAX sum
            ' the net and the tax of its uncancelled RP lines, pending or taken. E.g. lines of 120
            ' and 80 plus a cancelled 50 give 200; no lines give 0 through coalesce. Grouping by
            ' rpc_slno alone lets every r column be selected only because PostgreSQL accepts this
            ' when it is the primary key.
            Return Db.Table("select r.rp_no, r.rpc_slno, r.bl_code, r.rpd_date, r.cn_code, r.rpn_groamt, r.rpn_disamt, " &
                            "r.rpn_refundop, r.rpn_netamt, r.rpn_totdeduct, r.rpn_totcopayment, r.rpn_tottaxch, r.rpn_tottaxcr, " &
                            "r.rpn_ptpayable, r.rpn_credit, coalesce(sum(l.rfn_netamt), 0) as RPN_REFUND, " &
                            "coalesce(sum(l.rfn_tottaxch + l.rfn_tottaxcr), 0) as REFUNDTAX " &
                            "from receipt r left join refund_line l on l.rpc_slno = r.rpc_slno and l.billmode = 'RP' and l.rfc_cancel = 'N' " &
                            "where r.opc_slno = @p0 group by r.rpc_slno order by r.rpd_date, r.rp_no", opcslno)
        End Function

        Public Function GetBillmast(ByVal opcslno As String) As DataTable
            ' Same as Getreceiptmast for the lab bills, counting BL lines; some columns come back
            ' under receipt names (RPN_totcopayment, RPN_PTPAYABLE).
            Return Db.Table("select b.bm_no, b.bmc_slno, b.ou_code, b.bmd_date, b.cn_code, b.bmn_groamt, b.bmn_disamt, " &
                            "b.bmn_refundop, b.bmn_netamt, b.bmn_totdeduct, b.bmn_totcopayment as RPN_totcopayment, " &
                            "b.bmn_tottaxch, b.bmn_tottaxcr, b.bmn_ptpayable as RPN_PTPAYABLE, b.bmn_credit, " &
                            "coalesce(sum(l.rfn_netamt), 0) as BMN_REFUND, coalesce(sum(l.rfn_tottaxch + l.rfn_tottaxcr), 0) as REFUNDTAX " &
                            "from bill b left join refund_line l on l.bmc_slno = b.bmc_slno and l.billmode = 'BL' and l.rfc_cancel = 'N' " &
                            "where b.opc_slno = @p0 group by b.bmc_slno order by b.bmd_date, b.bm_no", opcslno)
        End Function

        Public Function GetRefundreceiptDetail(ByVal rfslnoList As String, ByVal billSlno As String, ByVal opcslno As String) As DataTable
            ' rfslnoList is quoted, comma-separated text such as 'R1','R2', which Db.SlnoList
            ' turns into an array; an empty list gives no rows. Lines must also belong to receipt
            ' billSlno and consolidated bill opcslno. Pending state is not checked, so taken or
            ' cancelled lines in the list come back too.
            Return Db.Table(ReceiptLineColumns & "where l.rfc_slno = any(@p0) and l.rpc_slno = @p1 and l.opc_slno = @p2 " &
                            "order by l.rfd_date, l.rfc_slno", Db.SlnoList(rfslnoList), billSlno, opcslno)
        End Function

        Public Function GetRefundBillDetail(ByVal rfslnoList As String, ByVal billSlno As String, ByVal opcslno As String) As DataTable
            ' Same selection for lab bill billSlno, with the bill line columns.
            Return Db.Table(BillLineColumns & "where l.rfc_slno = any(@p0) and l.bmc_slno = @p1 and l.opc_slno = @p2 " &
                            "order by l.rfd_date, l.rfc_slno", Db.SlnoList(rfslnoList), billSlno, opcslno)
        End Function

        Public Function LoadRecieptDetailRefund(ByVal rocslno As String, ByVal billSlno As String) As DataTable
            ' Lines of receipt billSlno that saved refund rocslno took, including cancelled ones,
            ' since rfc_cancel is not filtered.
            Return Db.Table(ReceiptLineColumns & "where l.roc_slno = @p0 and l.rpc_slno = @p1 order by l.rfd_date, l.rfc_slno",
                            rocslno, billSlno)
        End Function

        Public Function LoadBillDetailRefund(ByVal rocslno As String, ByVal billSlno As String) As DataTable
            ' Same for lab bill billSlno.
            Return Db.Table(BillLineColumns & "where l.roc_slno = @p0 and l.bmc_slno = @p1 order by l.rfd_date, l.rfc_slno",
                            rocslno, billSlno)
        End Function

        Public Function GetRefundConsoleReLoad(ByVal opcslno As String, ByVal cacr As String) As DataTable
            ' Per-category totals of the lines still pending on bill opcslno, and only if that
            ' bill has cash/credit cacr; otherwise there are no rows. It also sums tax, copayment,
            ' deduction, credit, patient payable and tax splits. The non-scheme figures cover
            ' lines with rfc_scheme 'N' and are 0 when there are none. The plain sums are null
            ' only when every value in them is null.
            Return Db.Table(CategoryAmounts &
                            "sum(l.rfn_tottaxch) as Taxch, sum(l.rfn_tottaxcr) as Taxcr, " &
                            "sum(l.rfn_copayment) as COPAYMENT, sum(l.rfn_deduct) as DEDUCT, " &
                            "coalesce(sum(l.rfn_netamt) filter (where l.rfc_scheme = 'N'), 0) as NONINSUREDAMOUNT, " &
                            "coalesce(sum(l.rfn_tottaxch + l.rfn_tottaxcr) filter (where l.rfc_scheme = 'N'), 0) as NONINSUREDTAX, " &
                            "sum(l.rfn_credit) as Credit, sum(l.rfn_ptpayable) as Ptpay, " &
                            "sum(l.rfn_taxsplit1ch) as Taxsplit1ch, sum(l.rfn_taxsplit1cr) as Taxsplit1cr, " &
                            "sum(l.rfn_taxsplit2ch) as Taxsplit2ch, sum(l.rfn_taxsplit2cr) as Taxsplit2cr " &
                            CategoryJoins & "join op_consolidated o on o.opc_slno = l.opc_slno " &
                            "where l.opc_slno = @p0 and o.opc_cacr = @p1 and " & Pending & " " & CategoryOrder, opcslno, cacr)
        End Function

        Public Function LoadConsoleRefund(ByVal rocslno As String) As DataTable
            ' The same category totals over the lines refund rocslno took, cancelled or not. Tax
            ' is given both as a total and split into charge and credit.
            Return Db.Table(CategoryAmounts &
                            "sum(l.rfn_tottaxch + l.rfn_tottaxcr) as RFN_TOTTAX, sum(l.rfn_copayment) as RPN_RTCOPAYMENT, " &
                            "sum(l.rfn_deduct) as RPN_RTDEDUCT, sum(l.rfn_tottaxcr) as RFN_TOTTAXCR, sum(l.rfn_tottaxch) as RFN_TOTTAXCH " &
                            CategoryJoins & "where l.roc_slno = @p0 " & CategoryOrder, rocslno)
        End Function

        Public Function LoadRefund(ByVal rocslno As String) As DataTable
            ' One row for refund rocslno with its consolidated bill's OP number, date, cash/credit
            ' and patient columns. NONINSUREDAMOUNT is the net of its lines with rfc_scheme 'N',
            ' cancelled ones included, and 0 when there are none.
            Return Db.Table("select o.op_no, o.opd_date, o.opc_cacr, " & PatientColumns & ", " &
                            "r.roc_slno, r.ro_no, r.roc_cacr, r.rod_date, r.roc_cancel, r.opc_slno, r.roc_finyear, r.opc_remarks, " &
                            "r.ron_gross, r.ron_discount, r.ron_netamt, r.ron_tottax, r.roc_copayded_split, r.ron_totdeduct, " &
                            "r.ron_totcopayment, r.ron_copayded_credit, r.ron_saletaxcopayded, r.ron_ptpayable, r.ron_credit, " &
                            "(select coalesce(sum(n.rfn_netamt), 0) from refund_line n " &
                            "where n.roc_slno = r.roc_slno and n.rfc_scheme = 'N') as NONINSUREDAMOUNT " &
                            "from consolidated_refund r join op_consolidated o on o.opc_slno = r.opc_slno " & PatientJoins &
                            "where r.roc_slno = @p0", rocslno)
        End Function

        Public Function GetRefundSlno(ByVal opcslno As String, ByVal cacr As String) As DataTable
            ' The same pending lines as GetRefundConsoleReLoad, labelled 'OP' for RP and 'LB' for
            ' any other billmode.
            Return Db.Table("select case l.billmode when 'RP' then 'OP' else 'LB' end as billtype, l.rfc_slno " &
                            "from refund_line l join op_consolidated o on o.opc_slno = l.opc_slno " &
                            "where l.opc_slno = @p0 and o.opc_cacr = @p1 and " & Pending & " order by l.rfc_slno", opcslno, cacr)
        End Function

        Public Function LoadRecieptRfslno(ByVal rocslno As String) As DataTable
            ' Serials of every RP line refund rocslno took, whatever their cancel state.
            Return Db.Table("select rfc_slno from refund_line where roc_slno = @p0 and billmode = 'RP' order by rfc_slno", rocslno)
        End Function

        Public Function LoadBillRfslno(ByVal rocslno As String) As DataTable
            ' Serials of every BL line refund rocslno took, whatever their cancel state.
            Return Db.Table("select rfc_slno from refund_line where roc_slno = @p0 and billmode = 'BL' order by rfc_slno", rocslno)
        End Function

        ''' <summary>
        ''' The consolidated refunds of the hospital with the refund number (its digits) or the patient ID
        ''' given; when neither is given, those of the refund date ("dd/MM/yyyy", today when empty).
        ''' </summary>
        Public Function SearchRefund(ByVal hoCode As String, ByVal refDate As String, ByVal refundNo As String, ByVal ptNo As String) As DataTable
            ' Nulls become '' so the tests work; number and patient ID are trimmed. The number is
            ' left-padded to 6 with zeros and compared with the last 6 characters of ro_no, so
            ' '123' matches any ro_no ending '000123' whatever its prefix. Longer input is cut to
            ' its first 6 characters. The date applies only when both are empty. amount is net
            ' plus total tax; newest first.
            Return Db.Table("select r.roc_slno, r.ro_no, r.rod_date, o.pt_no, coalesce(p.ptc_ptname, '') as PTC_PTNAME, " &
                            "r.ron_netamt + r.ron_tottax as amount, r.roc_cancel " &
                            "from consolidated_refund r join op_consolidated o on o.opc_slno = r.opc_slno left join patient p on p.pt_no = o.pt_no " &
                            "where r.mh_code = @p0 and (@p2 = '' or right(r.ro_no, 6) = lpad(@p2, 6, '0')) and (@p3 = '' or upper(o.pt_no) = upper(@p3)) " &
                            "and (@p2 <> '' or @p3 <> '' or r.rod_date::date = to_date(coalesce(nullif(@p1, ''), to_char(current_date, 'DD/MM/YYYY')), 'DD/MM/YYYY')) " &
                            "order by r.rod_date desc, r.ro_no desc", hoCode, If(refDate, ""), If(refundNo, "").Trim(), If(ptNo, "").Trim())
        End Function

        ''' <summary>The number the next refund of this bill location and cash/credit gets; "" when it has no series.</summary>
        Public Function GetRefundNo(ByVal blCode As String, ByVal cacr As String) As String
            ' Prefix plus the last used number + 1, padded to 6 digits; e.g. prefix 'RF' and
            ' rsn_last 41 give 'RF000042'. This only reads the series. SaveOPBillRefund raises
            ' rsn_last, so two reads before a save return the same number.
            Dim refundNo As Object = Db.Scalar("select rsc_prefix || lpad((rsn_last + 1)::text, 6, '0') from refund_series " &
                                               "where bl_code = @p0 and rsc_cacr = @p1", blCode, cacr)
            ' No series row gives Nothing; a null prefix or rsn_last makes the || concatenation
            ' null, which arrives as DBNull. Both end up as "".
            If refundNo Is Nothing OrElse IsDBNull(refundNo) Then Return ""
            Return refundNo.ToString()
        End Function

        ''' <summary>A new refund serial, "00" + year + 6 digits; the caller puts the hospital code over the "00".</summary>
        Public Function GetOPRefundSlNo(ByVal year As Integer, ByVal hoCode As String) As String
            ' Each call takes a new sequence value, and a rolled-back save does not return it, so
            ' serials can have gaps. E.g. sequence value 57 gives "00", then the year, then
            ' "000057".
            Return "00" & year.ToString() & Db.Scalar("select lpad(nextval('consolidated_refund_slno')::text, 6, '0')").ToString()
        End Function

        Public Function GetDate() As String
            ' Today on the database server as 'DD/MM/YYYY', the format GetPatientDetails and
            ' SearchRefund parse.
            Return Db.Scalar("select to_char(current_date, 'DD/MM/YYYY')").ToString()
        End Function

        ''' <summary>Nothing when the refund may still be cancelled, else the reason it may not.</summary>
        Public Function BackDaysEditing(ByVal rocslno As String) As String
            ' tooold is true when the days from the refund date to today exceed mhn_canceldays.
            ' E.g. with 3 cancel days, a refund from 3 days ago may be cancelled and one from 4
            ' days ago may not.
            Dim dt As DataTable = Db.Table("select current_date - r.rod_date::date > h.mhn_canceldays as tooold, h.mhn_canceldays " &
                                           "from consolidated_refund r join hospital h on h.mh_code = r.mh_code " &
                                           "where r.roc_slno = @p0", rocslno)
            ' No row, from an unknown refund or hospital, leaves the refund cancellable and
            ' returns Nothing.
            If dt.Rows.Count > 0 AndAlso CBool(dt.Rows(0)("tooold")) Then
                Return "Cannot cancel this refund. It is older than " & dt.Rows(0)("mhn_canceldays").ToString() & " day(s)."
            End If
            Return Nothing
        End Function

        Public Function GetOPdaycloseOPBillRefund(ByVal rocslno As String, ByVal counter As String) As String
            ' Count, as text, of the counter's day closings dated on or after the refund date. '0'
            ' means that day is not yet closed. An unknown rocslno also gives '0', since the join
            ' then finds no refund.
            Return Db.Scalar("select count(*)::text from day_close d join consolidated_refund r on r.roc_slno = @p0 " &
                             "where d.cn_code = @p1 and d.dcd_date >= r.rod_date", rocslno, counter).ToString()
        End Function

        ''' <summary>"S" takes the block on dto.trc_pkslno for dto.trc_EDUSCODE, "D" releases that user's block.</summary>
        Public Function SaveTransBlock(ByVal dto As OPConsolidateRefundDto, ByVal mode As String) As Boolean
            ' "S" inserts this user's block without checking existing ones; GetBlockCount is how
            ' other holders are found. Any other mode writes nothing yet returns True. A failing
            ' statement throws instead of returning False.
            If mode = "S" Then
                Db.Execute("insert into trans_block (trc_module, trc_screen, trc_pkslno, trc_machine, trc_osuser, trc_eduscode, trn_cur_user) " &
                           "values (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                           dto.trc_module, dto.trc_screen, dto.trc_pkslno, dto.trc_MACHINE, dto.trc_OSUSER, dto.trc_EDUSCODE, dto.trn_cur_user)
            ElseIf mode = "D" Then
                ' Removes only this user's blocks on this record; other users' blocks stay.
                ' Deleting when none exists is not an error.
                Db.Execute("delete from trans_block where trc_module = @p0 and trc_screen = @p1 and trc_pkslno = @p2 and trc_eduscode = @p3",
                           dto.trc_module, dto.trc_screen, dto.trc_pkslno, dto.trc_EDUSCODE)
            End If
            Return True
        End Function

        ''' <summary>One row: how many blocks other users hold on the record, and the machine, OS user and name of one of them.</summary>
        Public Function GetBlockCount(ByVal dto As OPConsolidateRefundDto) As DataTable
            ' Blocks on the same module, screen and record held by any user other than
            ' trc_EDUSCODE, so the caller's own block never counts.
            Const held As String = "t.trc_module = @p0 and t.trc_screen = @p1 and t.trc_pkslno = @p2 and t.trc_eduscode <> @p3"
            ' Selecting from (select 1) with a left join lateral always yields exactly one row.
            ' counts is '0' and the names '' when no one else holds the record. Otherwise the
            ' oldest block by trd_date supplies machine, OS user and user name, '' for an unknown
            ' user.
            Return Db.Table("select (select count(*) from trans_block t where " & held & ")::text as counts, " &
                            "coalesce(b.trc_machine, '') as trc_MACHINE, coalesce(b.trc_osuser, '') as trc_OSUSER, " &
                            "coalesce(b.usc_name, '') as USC_NAME " &
                            "from (select 1) x left join lateral (select t.trc_machine, t.trc_osuser, u.usc_name " &
                            "from trans_block t left join users u on u.us_code = t.trc_eduscode " &
                            "where " & held & " order by t.trd_date limit 1) b on true",
                            dto.trc_module, dto.trc_screen, dto.trc_pkslno, dto.trc_EDUSCODE)
        End Function

        ''' <summary>
        ''' Saves ("S") or cancels ("D") a consolidated refund: every item of the list by its DetailsType, and on
        ''' "D" the application log, in one transaction. False, with nothing written, when any of it fails.
        ''' </summary>
        Public Function SaveOPBillRefund(ByVal list As List(Of OPConsolidateRefundDto), ByVal applog As ApplogDto, ByVal mode As String) As Boolean
            ' Items run in list order on one connection and transaction, so each statement sees
            ' the writes of the ones before it. An item whose statement matches no row, such as a
            ' line already taken, changes nothing and does not fail the save.
            Return InTransaction(
                Sub(conn As NpgsqlConnection, tx As NpgsqlTransaction)
                    For Each dto As OPConsolidateRefundDto In list
                        ' A DetailsType not listed here is skipped without error.
                        Select Case dto.DetailsType
                            Case "Saved"
                                ' Inserts the refund header. The cheque and card expiry dates pass
                                ' through DateOrNull, so an unset one is stored as null.
                                Run(conn, tx, "insert into consolidated_refund (roc_slno, ro_no, roc_cacr, rod_date, roc_cancel, opc_slno, " &
                                    "mh_code, bl_code, cn_code, us_code, roc_finyear, ron_gross, ron_discount, ron_netamt, ron_totdeduct, " &
                                    "ron_totcopayment, ron_ptpayable, ron_credit, ron_cash, ron_cheque, ron_card, roc_chqno, rod_chqdate, " &
                                    "roc_accno, roc_bankname, roc_cardno, roc_cardname, rod_expdate, opc_remarks, ron_copayded_credit, " &
                                    "roc_copayded_split, ron_saletaxch, ron_saletaxcr, ron_taxsplit1ch, ron_taxsplit2ch, ron_taxsplit1cr, " &
                                    "ron_taxsplit2cr, ron_saletaxcopayded, ron_tottax, ron_sgst, ron_cgst, bkc_code, sw_code) values (" &
                                    "@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, " &
                                    "@p18, @p19, @p20, @p21, @p22, @p23, @p24, @p25, @p26, @p27, @p28, @p29, @p30, @p31, @p32, @p33, " &
                                    "@p34, @p35, @p36, @p37, @p38, @p39, @p40, @p41, @p42)",
                                    dto.ROC_SLNO, dto.RO_NO, dto.ROC_CACR, dto.ROD_DATE, dto.ROC_CANCEL, dto.OPC_SLNO,
                                    dto.MH_CODE, dto.BL_CODE, dto.CN_CODE, dto.US_CODE, dto.ROC_FINYEAR, dto.RON_GROSS, dto.RON_DISCOUNT,
                                    dto.RON_NETAMT, dto.RON_TOTDEDUCT, dto.RON_TOTCOPAYMENT, dto.RON_PTPAYABLE, dto.RON_CREDIT,
                                    dto.RON_CASH, dto.RON_CHEQUE, dto.RON_CARD, dto.ROC_CHQNO, DateOrNull(dto.ROD_CHQDATE),
                                    dto.ROC_ACCNO, dto.ROC_BANKNAME, dto.ROC_CARDNO, dto.ROC_CARDNAME, DateOrNull(dto.ROD_EXPDATE),
                                    dto.OPC_REMARKS, dto.RON_COPAYDED_CREDIT, dto.ROC_COPAYDED_SPLIT, dto.RON_SALETAXCH,
                                    dto.RON_SALETAXCR, dto.RON_TAXSPLIT1CH, dto.RON_TAXSPLIT2CH, dto.RON_TAXSPLIT1CR,
                                    dto.RON_TAXSPLIT2CR, dto.RON_SALETAXCOPAYDED, dto.RON_TOTTAX, dto.RON_SGST, dto.RON_CGST,
                                    dto.BKC_CODE, dto.SW_CODE)
                                ' Consumes the number GetRefundNo offered, in the same transaction
                                ' as the insert, so a rolled-back save leaves the series
                                ' unchanged.
                                Run(conn, tx, "update refund_series set rsn_last = rsn_last + 1 where bl_code = @p0 and rsc_cacr = @p1",
                                    dto.BL_CODE, dto.ROC_CACR)
                            Case "UpdateCreditLimit"
                                ' On save the credit is taken off cln_used, and on "D" it is added
                                ' back: e.g. cln_used 1000 and CREDIT_GIVEN 200 give 800, then
                                ' 1000 again. Every limit of that patient, customer and hospital
                                ' starting on or before FROM_DATE changes, not just the latest.
                                Run(conn, tx, "update credit_limit set cln_used = cln_used " & If(mode = "D", "+", "-") & " @p0 " &
                                    "where pt_no = @p1 and cu_code = @p2 and mh_code = @p3 and cld_fromdate <= @p4",
                                    dto.CREDIT_GIVEN, dto.PT_NO, dto.CU_CODE, dto.MH_CODE, dto.FROM_DATE)
                            ' Stamps the refund serial on the receipt line, but only while that
                            ' line is still pending.
                            Case "UpdateRefundReciept"
                                TakeLine(conn, tx, dto, "RP")
                            Case "UpdateRefundBill"
                                TakeLine(conn, tx, dto, "BL")
                            ' Marks the header with the cancel value given in ROC_CANCEL.
                            Case "Deleted"
                                Run(conn, tx, "update consolidated_refund set roc_cancel = @p0 where roc_slno = @p1", dto.ROC_CANCEL, dto.ROC_SLNO)
                            ' Sets the flag on every RP line of the refund, selected by refund
                            ' serial rather than line serial; the BillMast case does the same for
                            ' BL.
                            Case "UpdateRefundRecieptMast"
                                Run(conn, tx, "update refund_line set rfc_cancel = @p0 where roc_slno = @p1 and billmode = 'RP'",
                                    dto.RFC_CANCEL, dto.ROC_SLNO)
                            Case "UpdateRefundBillMast"
                                Run(conn, tx, "update refund_line set rfc_cancel = @p0 where roc_slno = @p1 and billmode = 'BL'",
                                    dto.RFC_CANCEL, dto.ROC_SLNO)
                            ' Sets the flag on the single line RFC_SLNO whatever its billmode;
                            ' both detail types run this same statement.
                            Case "UpdateRefundRecieptDetail", "UpdateRefundBillDetail"
                                Run(conn, tx, "update refund_line set rfc_cancel = @p0 where rfc_slno = @p1", dto.RFC_CANCEL, dto.RFC_SLNO)
                        End Select
                    Next
                    ' The log row is written only on cancel and in the same transaction, so the
                    ' cancellation and its log commit or roll back together. On save, applog is
                    ' not read.
                    If mode = "D" Then
                        Run(conn, tx, "insert into applog (apc_module, apc_docno, apd_docdate, apc_type, apc_before, apc_action, " &
                            "apc_after, pt_no, us_code, apc_reason, da_code, created_us_code, apc_mhcode, apc_machine, apc_osuser, " &
                            "apc_modulefrom) values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15)",
                            applog.APC_MODULE, applog.APC_DOCNO, applog.APD_DOCDATE, applog.APC_TYPE, applog.APC_BEFORE,
                            applog.APC_ACTION, applog.APC_AFTER, applog.PT_NO, applog.US_CODE, applog.APC_REASON, applog.DA_CODE,
                            applog.CREATED_US_CODE, applog.apc_mhcode, applog.APC_MACHINE, applog.APC_OSUSER, applog.APC_MODULEFROM)
                    End If
                End Sub)
        End Function

        ''' <summary>Cancels the pending refund lines of the list (RFC_SLNO of billtype BL or RP) in one transaction.</summary>
        Public Function CancelPartialBill(ByVal list As List(Of OPConsolidateRefundDto)) As Boolean
            ' Each non-blank serial is set to 'C' only while it is pending and of the given
            ' billmode. A line already taken, cancelled or of another mode is skipped silently, so
            ' True does not mean every line changed. An empty list commits nothing and returns
            ' True.
            Return InTransaction(
                Sub(conn As NpgsqlConnection, tx As NpgsqlTransaction)
                    For Each dto As OPConsolidateRefundDto In list
                        If String.IsNullOrWhiteSpace(dto.RFC_SLNO) Then Continue For
                        Run(conn, tx, "update refund_line l set rfc_cancel = 'C' where l.rfc_slno = @p0 and l.billmode = @p1 and " & Pending,
                            dto.RFC_SLNO, dto.billtype)
                    Next
                End Sub)
        End Function

        ''' <summary>Runs the work in one transaction: True once committed; False, logged and rolled back, when it fails.</summary>
        Private Shared Function InTransaction(work As Action(Of NpgsqlConnection, NpgsqlTransaction)) As Boolean
            ' Opens a new connection for each call; every statement of work must use conn and tx.
            ' Using disposes both on every exit path.
            Using conn As NpgsqlConnection = Db.Open(), tx As NpgsqlTransaction = conn.BeginTransaction()
                Try
                    work(conn, tx)
                    ' Commit sits inside the Try, so a failing commit also ends in the Catch and
                    ' returns False.
                    tx.Commit()
                    Return True
                Catch ex As Exception
                    ' Rollback undoes every statement of work, so a failed item leaves nothing
                    ' written. The exception is logged and swallowed; callers see only False.
                    tx.Rollback()
                    Call New GenFunction().AddToLogFile("Method : InTransaction , Exception: " & ex.Message, ex, "", "")
                    Return False
                End Try
            End Using
        End Function

        Private Shared Sub TakeLine(conn As NpgsqlConnection, tx As NpgsqlTransaction, dto As OPConsolidateRefundDto, billmode As String)
            ' Links a pending line of the given mode to the refund. A line already in a refund or
            ' cancelled fails Pending and is left unchanged, without error.
            Run(conn, tx, "update refund_line l set roc_slno = @p0 where l.rfc_slno = @p1 and l.billmode = @p2 and " & Pending,
                dto.ROC_SLNO, dto.RFC_SLNO, billmode)
        End Sub

        Private Shared Sub Run(conn As NpgsqlConnection, tx As NpgsqlTransaction, sql As String, ParamArray values() As Object)
            ' Binds values to @p0, @p1 ... in order through Db.Command, with Nothing as NULL, on
            ' the shared connection and transaction.
            Using cmd As NpgsqlCommand = Db.Command(conn, tx, sql, values)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Shared Function DateOrNull(value As Date) As Object
            ' Date.MinValue, the value of a Date property never set, becomes Nothing, which
            ' Db.Command binds as NULL; any other date passes through.
            If value = Date.MinValue Then Return Nothing
            Return value
        End Function

    End Class

End Namespace
