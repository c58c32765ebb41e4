Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Users, their rights and their discount authorities.</summary>
    Public Class UserProfileBLL

        Public Function GetUserRightsByUniqueid(userCode As String, moduleName As String, screen As String, hoCode As String) As UserRightsDto
            Dim rights As DataTable = Db.Table("SELECT urc_delete FROM user_rights WHERE us_code = @p0 AND urc_module = @p1 AND urc_screen = @p2 AND mh_code = @p3",
                                               userCode, moduleName, screen, hoCode)
            Return New UserRightsDto With {.Delete = rights.Rows.Count > 0 AndAlso rights.Rows(0)("urc_delete").ToString() = "Y"}
        End Function

        Public Function GetUserDetails(userCode As String) As String
            Return If(Db.Scalar("SELECT usc_name FROM users WHERE us_code = @p0", userCode), "").ToString()
        End Function

    End Class

    ''' <summary>Swipe machines and discount authorities of the advance and refund screens.</summary>
    Public Class OPAdvanceBLL

        ''' <summary>The machines, each with its code as Bkc_Code, the value the page's list hands to GetDefaultSwipemachine.</summary>
        Public Function GetSwipemachines() As DataTable
            Return Db.Table("SELECT swc_desc, sw_code AS bkc_code FROM swipe_machine ORDER BY swc_desc")
        End Function

        Public Function GetDiscountAuthority(userCode As String) As DataTable
            Return Db.Table("SELECT a.da_code, a.dac_desc FROM discount_authority a JOIN user_authority u ON u.da_code = a.da_code WHERE u.us_code = @p0 ORDER BY a.dac_desc", userCode)
        End Function

        ''' <summary>The bank of the swipe machine.</summary>
        Public Function GetDefaultSwipemachine(swCode As String) As String
            Return If(Db.Scalar("SELECT bkc_code FROM swipe_machine WHERE sw_code = @p0", swCode), "").ToString()
        End Function

    End Class

End Namespace
