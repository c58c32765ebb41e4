''' <summary>The page's methods, called as the page's script calls them, on the rows TestData writes.</summary>
Public Class PageMethodTests

    ''' <summary>
    ''' xUnit runs this before each test, so every test starts from TestData's rows and a fresh
    ''' ADMIN session at counter C1 of hospital 01.
    ''' </summary>
    Public Sub New()
        TestData.Reset()
        TestData.SignIn()
    End Sub

    ''' <summary>
    ''' The bill is asked for as "101", while OPC1's op_no is stored as "000101"; the tests expect
    ''' that lookup to find OPC1.
    ''' </summary>
    Private Shared Function LoadBill(opno As String) As Dictionary(Of String, String)
        Return OP_ConsolidateRefund.GetPatient(Params("opno", opno, "opcacr", "C", "opddate", Today, "mhcode", "01", "blcode", "01", "taxEnabled", "Y"))
    End Function

    ''' <summary>
    ''' Asserts success here, so a test built on a saved refund fails at the save itself rather than
    ''' at a later check.
    ''' </summary>
    Private Shared Function Save() As String
        Dim answer = OP_ConsolidateRefund.SaveRefundConsole(Params("consrefmast", ConsRefMast(), "fromdate", Today, "ptno", "P001", "cucode", ""))
        Assert.Equal("True", answer("success"))
        Return answer("rocslno")
    End Function

    <Fact>
    Public Sub GetPatient_LoadsPatientBillsRefundLinesAndConsolidatedTotals()
        Dim answer = LoadBill("101")
        Assert.Equal("OPC1", answer("opcslno"))
        Assert.Equal("John Smith", answer("name"))
        Assert.Equal("CR000001", answer("refundno"))
        Assert.Equal(Today, answer("refunddate"))
        Assert.Contains("RP0001", answer("billmast"))
        Assert.Contains("BM0001", answer("billmast"))
        Assert.Contains("RF0001", answer("billdtl"))
        Assert.Contains("Consultation", answer("ConsoleBill"))
        ' The gross 300 is RF1's 200 plus RF2's 100, and the net 290 is 300 less RF2's discount of
        ' 10.
        Assert.Equal("300", answer("gross"))
        Assert.Equal("290", answer("net"))
        Assert.Equal("2", answer("cancelledcount"))
        ' Loading the bill leaves one trans_block row on OPC1 held by ADMIN.
        Assert.Equal("1", Value("SELECT count(*) FROM trans_block WHERE trc_pkslno = 'OPC1' AND trc_eduscode = 'ADMIN'"))
    End Sub

    <Fact>
    Public Sub GetPatient_UnknownBillNumber_AnswersNoBill()
        Dim answer = LoadBill("999")
        Assert.Equal("0", answer("opcslno"))
        Assert.Equal("0", answer("transblock"))
    End Sub

    <Fact>
    Public Sub GetPatient_BillLockedByAnotherUser_SaysWho()
        ' Another user holds OPC1. The answer names that user from the users table, and ADMIN gets
        ' no lock of its own.
        Exec("INSERT INTO trans_block (trc_module, trc_screen, trc_pkslno, trc_machine, trc_osuser, trc_eduscode) VALUES ('OP', 'CRGN', 'OPC1', 'pc7', 'nurse', 'OTHER')")
        Dim answer = LoadBill("101")
        Assert.Equal("1", answer("transblock"))
        Assert.Equal("Other User", answer("blockusername"))
        Assert.Equal("0", Value("SELECT count(*) FROM trans_block WHERE trc_eduscode = 'ADMIN'"))
    End Sub

    <Fact>
    Public Sub GetDetil_ShowsTheChosenBillsRefundLines()
        ' Bill BM1 with type LR limits billdtl to RF2, the only line on BM1. Meanwhile rfslno
        ' lists both of OPC1's pending lines, each quoted and comma-joined.
        Dim answer = OP_ConsolidateRefund.GetDetil(Params("rocslno", "", "visitslno", "V1", "billslno", "BM1", "opcslno", "OPC1", "billtype", "LR", "taxEnabled", "Y"))
        Assert.Contains("RF0002", answer("billdtl"))
        Assert.DoesNotContain("RF0001", answer("billdtl"))
        Assert.Equal("'RF1','RF2'", answer("rfslno"))
    End Sub

    <Fact>
    Public Sub GetFilterDetails_ListsOnlyBillsOfTheType()
        ' Type LR lists lab bill BM0001 and leaves out receipt RP0001.
        Dim answer = OP_ConsolidateRefund.GetFilterDetails(Params("opcslno", "OPC1", "edit", "S", "billtype", "LR", "taxEnabled", "Y", "vscslno", "V1", "opcacr", "C"))
        Assert.Contains("BM0001", answer("billmast"))
        Assert.DoesNotContain("RP0001", answer("billmast"))
        Assert.Equal("LR", answer("billtype"))
        Assert.Contains("RF0002", answer("billdtl"))
    End Sub

    <Fact>
    Public Sub GetConsoleReload_TotalsThePendingLinesByCategory()
        Dim answer = OP_ConsolidateRefund.GetConsoleReload(Params("opcslno", "OPC1", "opcacr", "C", "refslno", "", "schemecode", "", "insslno", ""))
        Assert.Contains("Laboratory", answer("ConsoleBill"))
        ' These are OPC1's two pending lines: gross 200+100=300, discount 10 from RF2, net 290,
        ' charge tax 10 from RF1 and credit tax 5 from RF2. NonInsuredAmt 200 is RF1, the line
        ' with rfc_scheme 'N'.
        Assert.Equal("300", answer("gross"))
        Assert.Equal("10", answer("disamt"))
        Assert.Equal("290", answer("net"))
        Assert.Equal("2", answer("count"))
        Assert.Equal("10", answer("Taxch"))
        Assert.Equal("5", answer("Taxcr"))
        Assert.Equal("300", answer("ptpay"))
        Assert.Equal("5", answer("credit"))
        Assert.Equal("200", answer("NonInsuredAmt"))
    End Sub

    <Fact>
    Public Sub GetConsoleBillLoad_CreditRefundWithoutInsurerOrScheme_PutsAllTaxOnCredit()
        ' RF3 on credit bill OPC2 carries tax 4 and 2. With no scheme and no insurer, element 10
        ' holds all 6 and element 9 holds 0. With scheme SC1 and insurer I1, the split is 4 and 2.
        Dim plain = OP_ConsolidateRefund.GetConsoleBillLoad("OPC2", "R", "", "", "")
        Assert.Equal(0D, CDec(plain(9)))
        Assert.Equal(6D, CDec(plain(10)))
        Dim insured = OP_ConsolidateRefund.GetConsoleBillLoad("OPC2", "R", "", "SC1", "I1")
        Assert.Equal(4D, CDec(insured(9)))
        Assert.Equal(2D, CDec(insured(10)))
    End Sub

    <Fact>
    Public Sub FindRefund_SaysWhetherABillHasRefundableItems()
        Assert.Equal("1", OP_ConsolidateRefund.FindRefund(Params("masttype", "OP", "rpcslno", "RP1", "opcslno", "OPC1"))("refcount"))
        Assert.Equal("1", OP_ConsolidateRefund.FindRefund(Params("masttype", "LR", "rpcslno", "BM1", "outlet", "LAB"))("refcount"))
        ' Once the lab item's amount is 90, equal to RF2's pending net of 90, BM1 counts as having
        ' nothing refundable.
        Exec("UPDATE bill_item SET bdn_amount = 90")
        Assert.Equal("0", OP_ConsolidateRefund.FindRefund(Params("masttype", "LR", "rpcslno", "BM1", "outlet", "LAB"))("refcount"))
    End Sub

    <Fact>
    Public Sub SaveRefundConsole_SavesTheRefundAndTakesInThePendingLines()
        Dim rocslno = Save()
        ' The key starts with the hospital code "01" and the current year.
        Assert.StartsWith("01" & Date.Now.Year, rocslno)
        ' The number takes the series prefix "CR" with a six-digit counter, and the net amount is
        ' stored with three decimals.
        Assert.Equal("CR000001|C|290.000|ADMIN", Value("SELECT ro_no || '|' || roc_cacr || '|' || ron_netamt || '|' || us_code FROM consolidated_refund"))
        Assert.Equal("2", Value("SELECT count(*) FROM refund_line WHERE roc_slno = '" & rocslno & "'"))
        ' Saving advanced the cash series, so the next number is CR000002.
        Assert.Equal("CR000002", OP_ConsolidateRefund_NextNumber())
    End Sub

    Private Shared Function OP_ConsolidateRefund_NextNumber() As String
        Return New OPConsolidateRefundBLL().GetRefundNo("01", "C")
    End Function

    <Fact>
    Public Sub SaveOPBillRefund_WhenAnItemFails_WritesNothing()
        Dim saved As New OPConsolidateRefundDto With {.DetailsType = "Saved", .ROC_SLNO = "01X", .RO_NO = "CR000001", .ROC_CACR = "C", .ROD_DATE = Date.Now,
            .ROC_CANCEL = "N", .OPC_SLNO = "OPC1", .MH_CODE = "01", .BL_CODE = "01", .CN_CODE = "C1", .US_CODE = "ADMIN", .ROC_FINYEAR = "2627"}
        Dim takeIn As New OPConsolidateRefundDto With {.DetailsType = "UpdateRefundReciept", .ROC_SLNO = "01X", .RFC_SLNO = "RF1"}
        ' This repeats the master row with the same ROC_SLNO, so its insert fails after RF1 has
        ' been taken in.
        Dim again As New OPConsolidateRefundDto With {.DetailsType = "Saved", .ROC_SLNO = "01X", .RO_NO = "CR000001", .ROC_CACR = "C", .ROD_DATE = Date.Now,
            .ROC_CANCEL = "N", .OPC_SLNO = "OPC1", .MH_CODE = "01", .BL_CODE = "01", .CN_CODE = "C1", .US_CODE = "ADMIN", .ROC_FINYEAR = "2627"}
        Assert.False(New OPConsolidateRefundBLL().SaveOPBillRefund(New List(Of OPConsolidateRefundDto) From {saved, takeIn, again}, New ApplogDto, "S"))
        ' Nothing stays from the failed batch: no master row, all three lines still unlinked, and
        ' the series still at CR000001.
        Assert.Equal("0", Value("SELECT count(*) FROM consolidated_refund"))
        Assert.Equal("3", Value("SELECT count(*) FROM refund_line WHERE roc_slno IS NULL"))
        Assert.Equal("CR000001", OP_ConsolidateRefund_NextNumber())
    End Sub

    <Fact>
    Public Sub GetMasterDetails_ShowsTheSavedRefund()
        Dim rocslno = Save()
        Dim answer = OP_ConsolidateRefund.GetMasterDetails(Params("rocslno", rocslno, "opcslno", "OPC1"))
        Assert.Contains("Consultation", answer("ConsoleBill"))
        Assert.Contains("Grand Total", answer("ConsoleBill"))
        Assert.Contains("RF0001", answer("billdtl"))
        Assert.Equal("RP0001", answer("billno"))
    End Sub

    Private Shared Function Cancel(rocslno As String, Optional cucode As String = "", Optional credit As String = "0") As Dictionary(Of String, String)
        ' The comma-joined applog fields include the reason, discount authority D1 and user ADMIN
        ' that the cancel test reads back, plus the customer code and credit amount in the last
        ' two fields.
        Dim applog = String.Join(",", {"CR000001", Today, "CONSOLIDATED REFUND", "N", "M", "C", "P001", "ADMIN", "wrong bill", "D1", "ADMIN", "01", Today, cucode, credit})
        Return OP_ConsolidateRefund.DeleteRefundConsole(Params("rocslno", rocslno, "applog", applog))
    End Function

    <Fact>
    Public Sub DeleteRefundConsole_CancelsTheRefundAndItsLinesAndLogsWhy()
        Dim rocslno = Save()
        Assert.Equal("True", Cancel(rocslno)("success"))
        Assert.Equal("C", Value("SELECT roc_cancel FROM consolidated_refund"))
        Assert.Equal("2", Value("SELECT count(*) FROM refund_line WHERE rfc_cancel = 'C'"))
        Assert.Equal("wrong bill|D1|ADMIN", Value("SELECT apc_reason || '|' || da_code || '|' || us_code FROM applog"))
    End Sub

    <Fact>
    Public Sub DeleteRefundConsole_CreditRefund_GivesTheCreditBack()
        ' Field 14 carries a credit amount of 50 for credit bill OPC2, charged to customer CU1.
        Dim fields = ConsRefMast("R", "OPC2").Split(","c)
        fields(14) = "50"
        Dim answer = OP_ConsolidateRefund.SaveRefundConsole(Params("consrefmast", String.Join(",", fields), "fromdate", Today, "ptno", "P001", "cucode", "CU1"))
        ' Saving lowers CU1's used credit from 500 to 450, and cancelling with credit 50 restores
        ' it to 500.
        Assert.Equal("450.000", Value("SELECT cln_used FROM credit_limit"))
        Assert.Equal("True", Cancel(answer("rocslno"), "CU1", "50")("success"))
        Assert.Equal("500.000", Value("SELECT cln_used FROM credit_limit"))
    End Sub

    <Fact>
    Public Sub DeleteRefundConsole_PastItsCancelDaysOrAfterADayClose_Refuses()
        Dim rocslno = Save()
        ' A day close dated after the refund blocks cancelling it.
        Exec("INSERT INTO day_close (cn_code, dcd_date) VALUES ('C1', now() + interval '1 minute')")
        Dim closed = Cancel(rocslno)
        Assert.Equal("False", closed("success"))
        Assert.Equal("Cannot cancel this bill. User wise cash close/Day close had done", closed("Msg"))
        ' The refund is backdated 8 days, past the 7 cancel days in the hospital row, and the
        ' message names that limit.
        Exec("TRUNCATE day_close; UPDATE consolidated_refund SET rod_date = now() - interval '8 days'")
        Dim old = Cancel(rocslno)
        Assert.Equal("False", old("success"))
        Assert.Contains("7", old("Msg"))
        ' Neither refusal cancelled the refund.
        Assert.Equal("N", Value("SELECT roc_cancel FROM consolidated_refund"))
    End Sub

    <Fact>
    Public Sub EndBlock_ReleasesTheUsersLock()
        ' Loading the bill creates ADMIN's lock on OPC1, which EndBlock then removes.
        LoadBill("101")
        Assert.Equal("1", OP_ConsolidateRefund.EndBlock(Params("pkslno", "OPC1"))("success"))
        Assert.Equal("0", Value("SELECT count(*) FROM trans_block"))
    End Sub

    <Fact>
    Public Sub CancelSavedBill_CancelsThePendingLines()
        ' Only RF2, the line named by labslno, is cancelled.
        Assert.Equal("True", OP_ConsolidateRefund.CancelSavedBill(Params("labslno", "RF2", "opslno", ""))("success"))
        Assert.Equal("RF2", Value("SELECT string_agg(rfc_slno, ',') FROM refund_line WHERE rfc_cancel = 'C'"))
    End Sub

    <Fact>
    Public Sub GetSwipeMachine_GivesTheMachinesBank()
        ' S1 maps to bank B7 in the swipe_machine rows.
        Assert.Equal("B7", OP_ConsolidateRefund.GetSwipeMachine(Params("SwCode", "S1"))("Bkc_Code"))
    End Sub

    <Fact>
    Public Sub SearchRefund_FindsSavedRefundsByNumberPatientOrDate()
        Dim rocslno = Save()
        ' The search finds the saved refund by the partial number "1".
        Assert.Contains(rocslno, OP_ConsolidateRefund.SearchRefund(Params("refdate", "", "refundno", "1", "ptno", ""))("refundlist"))
        ' The patient code is matched although it is sent in lower case, with a date long before
        ' the refund.
        Assert.Contains("CR000001", OP_ConsolidateRefund.SearchRefund(Params("refdate", "01/01/2000", "refundno", "", "ptno", "p001"))("refundlist"))
        Assert.Contains("CR000001", OP_ConsolidateRefund.SearchRefund(Params("refdate", Today, "refundno", "", "ptno", ""))("refundlist"))
        ' A date with no refunds gives a list without any "searchrow".
        Assert.DoesNotContain("searchrow", OP_ConsolidateRefund.SearchRefund(Params("refdate", "01/01/2000", "refundno", "", "ptno", ""))("refundlist"))
    End Sub

End Class
