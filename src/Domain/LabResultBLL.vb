Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' Business logic of lab results. LoadAjax creates one and calls nothing on it.
    ''' </summary>
    Public Class LabResultBLL
    End Class
End Namespace
