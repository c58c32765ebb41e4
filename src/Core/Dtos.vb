Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>What a search of hospitals asks for; an empty one asks for all.</summary>
    Public Class Criteria
    End Class

    Public Class HospitalDto
        ''' <summary>Decimal places of the hospital's amounts.</summary>
        Public Property HospitalDecimal As Integer
    End Class

    Public Class HospitalSettingsDto
        ''' <summary>Web path of the folder that holds PatientPhoto/.</summary>
        Public Property WebImagePath As String = ""
    End Class

    Public Class UserRightsDto
        Public Property Delete As Boolean
    End Class

    Public Class AssemblyInfo
        Public Shared Function GetVersionNumber() As String
            Return GetType(AssemblyInfo).Assembly.GetName().Version.ToString()
        End Function
    End Class

End Namespace
