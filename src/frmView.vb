''' <summary>印刷プレビュー (skeleton: to be completed)</summary>
Public Class frmView
    Inherits Form
    Friend WithEvents Viewer1 As New GrapeCity.ActiveReports.Viewer.Win.Viewer
End Class
