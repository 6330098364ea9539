''' <summary>格下伝票 (skeleton: to be completed)</summary>
Public Class rptSITZ
    Inherits GrapeCity.ActiveReports.SectionReport
End Class
