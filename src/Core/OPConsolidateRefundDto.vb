Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' One item of a consolidated refund's save or cancel: the refund itself, a credit limit, or a
    ''' refund line to take in or cancel, as DetailsType says; also the key of a transaction block.
    ''' </summary>
    Public Class OPConsolidateRefundDto
        ''' <summary>
        ''' BKC_CODE and SW_CODE are read only by the "Saved" item. They go straight into the refund
        ''' header together with the ROC_, ROD_ and RON_ properties.
        ''' </summary>
        Public Property BKC_CODE As String
        Public Property BL_CODE As String
        Public Property CN_CODE As String
        ''' <summary>
        ''' SaveOPBillRefund takes this amount off cln_used on save, or adds it back on cancel. It
        ''' applies to every credit limit of PT_NO, CU_CODE and MH_CODE that starts on or before
        ''' FROM_DATE.
        ''' </summary>
        Public Property CREDIT_GIVEN As Decimal
        Public Property CU_CODE As String
        ''' <summary>
        ''' Chooses the statement SaveOPBillRefund runs for this item; a value its Select Case does
        ''' not list makes the item do nothing.
        ''' </summary>
        Public Property DetailsType As String
        Public Property FROM_DATE As Date
        Public Property MH_CODE As String
        Public Property OPC_REMARKS As String
        Public Property OPC_SLNO As String
        Public Property PT_NO As String
        Public Property RFC_CANCEL As String
        ''' <summary>
        ''' Refund line serial used by TakeLine, by the detail cancels and by CancelPartialBill,
        ''' which skips the item when this is blank.
        ''' </summary>
        Public Property RFC_SLNO As String
        Public Property ROC_ACCNO As String
        Public Property ROC_BANKNAME As String
        Public Property ROC_CACR As String
        Public Property ROC_CANCEL As String
        Public Property ROC_CARDNAME As String
        Public Property ROC_CARDNO As String
        Public Property ROC_CHQNO As String
        Public Property ROC_COPAYDED_SPLIT As String
        Public Property ROC_FINYEAR As String
        ''' <summary>
        ''' Refund serial: the key of the consolidated_refund header and the value TakeLine stamps
        ''' on each refund line the refund takes.
        ''' </summary>
        Public Property ROC_SLNO As String
        ''' <summary>
        ''' Left unset, ROD_CHQDATE and ROD_EXPDATE hold Date.MinValue, which DateOrNull turns into
        ''' a null column; ROD_DATE has no such step.
        ''' </summary>
        Public Property ROD_CHQDATE As Date
        Public Property ROD_DATE As Date
        Public Property ROD_EXPDATE As Date
        Public Property RON_CARD As Decimal
        Public Property RON_CASH As Decimal
        Public Property RON_CGST As Decimal
        Public Property RON_CHEQUE As Decimal
        Public Property RON_COPAYDED_CREDIT As Decimal
        Public Property RON_CREDIT As Decimal
        Public Property RON_DISCOUNT As Decimal
        Public Property RON_GROSS As Decimal
        Public Property RON_NETAMT As Decimal
        Public Property RON_PTPAYABLE As Decimal
        Public Property RON_SALETAXCH As Decimal
        Public Property RON_SALETAXCOPAYDED As Decimal
        Public Property RON_SALETAXCR As Decimal
        Public Property RON_SGST As Decimal
        Public Property RON_TAXSPLIT1CH As Decimal
        Public Property RON_TAXSPLIT1CR As Decimal
        Public Property RON_TAXSPLIT2CH As Decimal
        Public Property RON_TAXSPLIT2CR As Decimal
        Public Property RON_TOTCOPAYMENT As Decimal
        Public Property RON_TOTDEDUCT As Decimal
        Public Property RON_TOTTAX As Decimal
        Public Property RO_NO As String
        Public Property SW_CODE As String
        Public Property US_CODE As String
        ''' <summary>
        ''' CancelPartialBill compares this with refund_line.billmode, so a line is cancelled only
        ''' when this equals its mode.
        ''' </summary>
        Public Property billtype As String
        ''' <summary>
        ''' trc_module, trc_screen and trc_pkslno name the blocked record and trc_EDUSCODE names the
        ''' user holding it. trc_MACHINE, trc_OSUSER and trn_cur_user are only stored when the block
        ''' is taken.
        ''' </summary>
        Public Property trc_EDUSCODE As String
        Public Property trc_MACHINE As String
        Public Property trc_OSUSER As String
        Public Property trc_module As String
        Public Property trc_pkslno As String
        Public Property trc_screen As String
        Public Property trn_cur_user As String
    End Class

End Namespace
