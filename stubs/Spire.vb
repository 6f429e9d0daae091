' Stand-in for Spire.Pdf (e-iceblue's PDF library), only what Swimmy uses: PdfDocument.LoadFromFile, PrintSettings
' (PrinterName, PaperSize) and Print, which hands the PDF to the named printer through CUPS (`lp`).
' Spire.Pdf.Graphics and Spire.Pdf.Utilities are only imported by the project, so they are declared empty.
Imports System.Drawing.Printing
Imports System.IO

Namespace Global.Spire.Pdf

    Public Class PdfDocument
        Private _fileName As String

        Public ReadOnly Property PrintSettings As New PdfPrintSettings

        Public Sub LoadFromFile(filename As String)
            _fileName = filename.Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(_fileName) Then Throw New FileNotFoundException("PDF not found", _fileName)
        End Sub

        ''' <summary>One `lp` job; paper given by a named kind (A4, B5, Letter, ...) is passed on as the media.</summary>
        Public Sub Print()
            Dim args As String = "-d """ & PrintSettings.PrinterName & """"
            If PrintSettings.PaperSize IsNot Nothing AndAlso PrintSettings.PaperSize.Kind <> PaperKind.Custom Then
                args &= " -o media=" & PrintSettings.PaperSize.Kind.ToString()
            End If
            Dim psi As New ProcessStartInfo("lp", args & " """ & _fileName & """") With {.UseShellExecute = False, .RedirectStandardError = True}
            Using p As Process = Process.Start(psi)
                Dim err As String = p.StandardError.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New IOException("Printing failed: " & err)
            End Using
        End Sub
    End Class

    Public Class PdfPrintSettings
        Public Property PrinterName As String
        Public Property PaperSize As PaperSize
    End Class

End Namespace

Namespace Global.Spire.Pdf.Graphics
End Namespace

Namespace Global.Spire.Pdf.Utilities
End Namespace
