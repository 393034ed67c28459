' Stand-in for AppmCustomerInfo.dll, the per-customer licence record that 001 installs from
' the licence bundle. As a licence stand-in it refuses: empty strings and MaxMdlNum 0.
' Only a test's own call may set its fields.
Namespace AppmCustomerInfo
    Public Class Records
        Public MaxMdlNum As Integer = 0
        Public LicenseIP As String = ""
        Public LicenseName As String = ""
        Public CompanyName As String = ""
        Public HtmRptPath As String = ""
    End Class
End Namespace
