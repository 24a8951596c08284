' Stand-in for one member of Mono's System.Drawing.Printing.PrintDocument that fails here: Mono's
' PrintPreviewDialog leaves its own print controller on the document, so a later Print() of the same
' document goes to the preview and no job reaches the printer, where the .NET Framework prints and
' previews in any order. This subclass's Print puts a new StandardPrintController on the document first.
' A later preview, finding the earlier preview's controller still there, draws its pages into that one and
' shows none, so once a job has ended the document gets a standard controller back.
' Besides, Mono's printer graphics places text in points and at 96/72 of its size, while it draws lines
' in the page's hundredths of an inch (seen: the header's right-hand column fell off the page); in points
' scaled by 0.72 both land where the preview shows them. Everything else is Mono's own PrintDocument.
Public Class MonoPrintDocument
    Inherits System.Drawing.Printing.PrintDocument

    Public Shadows Sub Print()
        PrintController = New System.Drawing.Printing.StandardPrintController()
        MyBase.Print()
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        If TypeOf PrintController Is System.Drawing.Printing.StandardPrintController Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        End If
        MyBase.OnPrintPage(e)
    End Sub

    Protected Overrides Sub OnEndPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnEndPrint(e)
        Threading.SynchronizationContext.Current.Post(Sub(state) PrintController = New System.Drawing.Printing.StandardPrintController(), Nothing)
    End Sub
End Class
