Imports System.IO
Imports System.Web.SessionState
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Rows the tests write to the test database (CAS_CONNECTION, made from the schema file by the test
''' script), and the request and session a page method runs in.
''' </summary>
Public Module TestData

    Public ReadOnly Today As String = Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)

    ''' <summary>
    ''' Empties every table and writes one hospital, user and counter, and a patient with a cash (OPC1)
    ''' and a credit (OPC2) consolidated bill of today. OPC1 has receipt RP1 and lab bill BM1, with
    ''' pending refund lines RF1 (RP1, consultation, 200, cash tax 10) and RF2 (BM1, lab, 100 less 10
    ''' discount, credit tax 5, insured); OPC2 has RF3 (consultation, 50, tax 4 + 2).
    ''' </summary>
    Public Sub Reset()
        Exec("DO $$ DECLARE t text; BEGIN FOR t IN SELECT tablename FROM pg_tables WHERE schemaname = 'public' LOOP " &
             "EXECUTE 'TRUNCATE ' || t || ' CASCADE'; END LOOP; END $$;
            INSERT INTO hospital VALUES ('01', 'City Hospital', 2, 'Y', 4, '/photos', 7);
            INSERT INTO users VALUES ('ADMIN', 'Admin User'), ('OTHER', 'Other User');
            INSERT INTO user_rights VALUES ('ADMIN', '01', 'OP', 'CONSOLIDATEDREFUND', 'Y');
            INSERT INTO discount_authority VALUES ('D1', 'Director');
            INSERT INTO user_authority VALUES ('ADMIN', 'D1');
            INSERT INTO counter VALUES ('C1', 'Counter 1');
            INSERT INTO swipe_machine VALUES ('S1', 'Visa terminal', 'B7');
            INSERT INTO patient VALUES ('P001', 'Mr.', 'John Smith', 'Male', '1990-01-01', '');
            INSERT INTO doctor VALUES ('D01', 'Dr Rao');
            INSERT INTO customer VALUES ('CU1', 'Acme Corp');
            INSERT INTO insurer VALUES ('I1', 'Star Health');
            INSERT INTO scheme VALUES ('SC1', 'Gold');
            INSERT INTO procedure_category VALUES ('PC1', 'Consultation'), ('PC2', 'Laboratory');
            INSERT INTO procedure VALUES ('PD1', 'General consult', 'PC1'), ('PD2', 'Blood test', 'PC2');
            INSERT INTO op_consolidated (opc_slno, op_no, opd_date, opc_cacr, mh_code, pt_no, op_vistno, do_code) VALUES
                ('OPC1', '000101', now(), 'C', '01', 'P001', 'V1', 'D01');
            INSERT INTO op_consolidated (opc_slno, op_no, opd_date, opc_cacr, mh_code, pt_no, op_vistno, do_code, cu_code, ins_slno, sc_code) VALUES
                ('OPC2', '000102', now(), 'R', '01', 'P001', 'V2', 'D01', 'CU1', 'I1', 'SC1');
            INSERT INTO receipt (rpc_slno, rp_no, opc_slno, bl_code, cn_code, rpd_date, rpn_groamt, rpn_netamt, rpn_ptpayable) VALUES
                ('RP1', 'RP0001', 'OPC1', '01', 'C1', now(), 500, 500, 500), ('RP2', 'RP0002', 'OPC2', '01', 'C1', now(), 50, 50, 0);
            INSERT INTO receipt_item (rpc_slno, pd_code, do_code, rdn_amount) VALUES ('RP1', 'PD1', 'D01', 500), ('RP2', 'PD1', 'D01', 50);
            INSERT INTO bill (bmc_slno, bm_no, opc_slno, ou_code, cn_code, bmd_date, bmn_groamt, bmn_netamt, bmn_ptpayable) VALUES
                ('BM1', 'BM0001', 'OPC1', 'LAB', 'C1', now(), 300, 300, 300);
            INSERT INTO bill_item (bmc_slno, pd_code, bdn_qty, bdn_rate, bdn_amount) VALUES ('BM1', 'PD2', 1, 300, 300);
            INSERT INTO refund_line (rfc_slno, rf_no, rfd_date, billmode, opc_slno, rpc_slno, bmc_slno, pd_code, do_code, rfn_rate, rfn_groamt,
                rfn_disper, rfn_disamt, rfn_netamt, rfn_ptpayable, rfn_credit, rfn_tottaxch, rfn_tottaxcr, rfc_scheme) VALUES
                ('RF1', 'RF0001', now(), 'RP', 'OPC1', 'RP1', NULL, 'PD1', 'D01', 200, 200, 0, 0, 200, 200, 0, 10, 0, 'N'),
                ('RF2', 'RF0002', now(), 'BL', 'OPC1', NULL, 'BM1', 'PD2', NULL, 100, 100, 10, 10, 90, 90, 0, 0, 5, 'Y'),
                ('RF3', 'RF0003', now(), 'RP', 'OPC2', 'RP2', NULL, 'PD1', 'D01', 50, 50, 0, 0, 50, 0, 50, 4, 2, 'N');
            INSERT INTO refund_series VALUES ('01', 'C', 'CR', 0), ('01', 'R', 'RR', 0);
            INSERT INTO credit_limit VALUES ('P001', 'CU1', '01', current_date - 30, 500);")
    End Sub

    Public Sub Exec(sql As String)
        Using conn As New NpgsqlConnection(Environment.GetEnvironmentVariable("CAS_CONNECTION")), cmd As New NpgsqlCommand(sql, conn)
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Value(sql As String) As String
        Using conn As New NpgsqlConnection(Environment.GetEnvironmentVariable("CAS_CONNECTION")), cmd As New NpgsqlCommand(sql, conn)
            conn.Open()
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>Makes the current request a page-method call from user ADMIN at counter C1 of hospital 01.</summary>
    Public Sub SignIn()
        Dim context As New HttpContext(New HttpRequest("", "http://127.0.0.1/OP/ConsolidateRefund.aspx", ""), New HttpResponse(New StringWriter()))
        Dim session As New HttpSessionStateContainer("test", New SessionStateItemCollection(), New HttpStaticObjectsCollection(), 20, True,
                                                     HttpCookieMode.UseCookies, SessionStateMode.InProc, False)
        SessionStateUtility.AddHttpSessionStateToContext(context, session)
        context.Session("UserCode") = "ADMIN"
        context.Session("HoCode") = "01"
        context.Session("BLCode") = "01"
        context.Session("OpCounter") = "C1"
        HttpContext.Current = context
    End Sub

    ''' <summary>The paramData of a page method, from pairs of key and value.</summary>
    Public Function Params(ParamArray pairs() As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            result.Add(pairs(i), pairs(i + 1))
        Next
        Return result
    End Function

    ''' <summary>
    ''' The 39 fields of consrefmast, as the page's script joins them, for a cash refund of OPC1's
    ''' pending lines paid in cash.
    ''' </summary>
    Public Function ConsRefMast(Optional cacr As String = "C", Optional opcslno As String = "OPC1") As String
        Dim f As String() = {"", cacr, Today, "N", "300", "10", "290", opcslno, "C1", "ADMIN", "2627", "0", "0", "290", "0", "01", "290", "0", "0",
                             "", "", "", "", "", "", "", "refund", "01", "0", "N", "10", "5", "0", "0", "0", "0", "0", "", ""}
        Return String.Join(",", f)
    End Function

End Module
