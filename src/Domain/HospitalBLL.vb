Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>Hospitals and their settings.</summary>
    Public Class HospitalBLL

        ''' <summary>
        ''' Every hospital row, ordered by mh_code, becomes one HospitalDto carrying only its
        ''' decimal places.
        ''' </summary>
        Public Function Retrieve(criteria As Criteria) As List(Of HospitalDto)
            Return (From row As DataRow In Db.Table("SELECT mhn_decimal FROM hospital ORDER BY mh_code").Rows
                    Select New HospitalDto With {.HospitalDecimal = CInt(row("mhn_decimal"))}).ToList()
        End Function

        ''' <summary>
        ''' A table with the mhc_gst column of hospital hoCode; it has no rows when no hospital has
        ''' that code.
        ''' </summary>
        Public Function GetTaxSettings(hoCode As String) As DataTable
            Return Db.Table("SELECT mhc_gst FROM hospital WHERE mh_code = @p0", hoCode)
        End Function

    End Class

    Public Class SettingsBLL

        Public Function GetHospitalSettings() As HospitalSettingsDto
            ' ORDER BY with LIMIT 1 picks the hospital with the lowest mh_code, the same row
            ' GetHON_FMONTH reads.
            Return New HospitalSettingsDto With {.WebImagePath = CStr(Db.Scalar("SELECT mhc_webimagepath FROM hospital ORDER BY mh_code LIMIT 1"))}
        End Function

    End Class

    Public Class OPRefundBLL

        ''' <summary>Today's date, as the database has it.</summary>
        Public Function GetRefDate() As Date
            ' current_date is the database server's date, so it can differ from the web server's
            ' clock near midnight or across time zones.
            Return CDate(Db.Scalar("SELECT current_date"))
        End Function

        ''' <summary>The first month of the hospital's financial year.</summary>
        Public Function GetHON_FMONTH() As Integer
            ' Read from the hospital with the lowest mh_code, as in GetHospitalSettings.
            Return CInt(Db.Scalar("SELECT hon_fmonth FROM hospital ORDER BY mh_code LIMIT 1"))
        End Function

    End Class

End Namespace
