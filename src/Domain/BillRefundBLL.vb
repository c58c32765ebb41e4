Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Items of an OP receipt that can still be refunded.</summary>
    Public Class BillRefundBLL

        ''' <summary>
        ''' Returns the items of receipt rpcslno, which must belong to consolidated bill opcslno.
        ''' Each item's refundamt is its amount less the net of the same procedure's uncancelled
        ''' refund lines on that receipt, whether pending or already taken. Items with nothing left
        ''' drop out. E.g. amount 500 with lines of 200 and 100 gives 200; lines totalling 500
        ''' remove the item.
        ''' </summary>
        Public Function GetItemDetails(rpcslno As String, opcslno As String, rfcslno As String, mode As String) As DataTable
            ' The outer select exists so the refundamt alias can be filtered, since an alias
            ' cannot be used in the WHERE of its own SELECT.
            Return Db.Table("SELECT * FROM (SELECT i.rdc_slno, i.pd_code, i.rdn_amount - COALESCE((SELECT sum(l.rfn_netamt) FROM refund_line l " &
                            "WHERE l.rpc_slno = i.rpc_slno AND l.pd_code = i.pd_code AND l.rfc_cancel = 'N'), 0) AS refundamt " &
                            "FROM receipt_item i JOIN receipt r ON r.rpc_slno = i.rpc_slno WHERE i.rpc_slno = @p0 AND r.opc_slno = @p1) items WHERE refundamt > 0",
                            rpcslno, opcslno)
        End Function

    End Class

    ''' <summary>Items of a lab, radiology or other bill, with what is left to refund of each.</summary>
    Public Class OPBillBLL

        ''' <summary>
        ''' Same calculation for the items of lab bill bmcslno at the given outlet, but items with
        ''' nothing left to refund are still returned.
        ''' </summary>
        Public Function GetBillItem(bmcslno As String, outlet As String) As DataTable
            Return Db.Table("SELECT i.bdc_slno, i.pd_code, i.bdn_amount - COALESCE((SELECT sum(l.rfn_netamt) FROM refund_line l " &
                            "WHERE l.bmc_slno = i.bmc_slno AND l.pd_code = i.pd_code AND l.rfc_cancel = 'N'), 0) AS refundamt " &
                            "FROM bill_item i JOIN bill b ON b.bmc_slno = i.bmc_slno WHERE i.bmc_slno = @p0 AND b.ou_code = @p1",
                            bmcslno, outlet)
        End Function

    End Class

End Namespace
