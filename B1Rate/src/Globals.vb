Module Globals
    'The one company the form lists, checks and connects with.
    Public Company As New SAPbobsCOM.Company
End Module
