' Stand-in for the commercial report engine GrapeCity.ActiveReports and its viewer.
' (skeleton: to be completed)
Namespace GrapeCity.ActiveReports
    Public Class SectionReport
        Public Property DataSource As Object
        Public ReadOnly Property Document As New Document.SectionDocument
        Public Sub Run()
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Document
    Public Class Printer
        Public Property Landscape As Boolean
    End Class
    Public Class SectionDocument
        Public ReadOnly Property Printer As New Printer
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win
    Public Class Viewer
        Inherits UserControl
        Public Property Document As GrapeCity.ActiveReports.Document.SectionDocument
    End Class
End Namespace
