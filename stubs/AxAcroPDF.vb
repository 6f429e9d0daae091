' Stand-in for AxAcroPDFLib.AxAcroPDF (the Adobe Reader ActiveX control), only the members Swimmy calls.
' A plain Control that shows page 1 of the loaded PDF, rendered by pdftoppm (poppler-utils), scaled to fit.
' LoadFile("NULL") clears it. The file's extension does not matter (the award previews are *.tmpp).
Imports System.IO

Namespace Global.AxAcroPDFLib

    Public Class AxAcroPDF
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>The designer's saved ActiveX state; nothing here reads it.</summary>
        Public Property OcxState As System.Windows.Forms.AxHost.State

        Public Sub New()
            BackgroundImageLayout = ImageLayout.Zoom
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>True when page 1 could be rendered; otherwise (and for "NULL") the control is left empty.</summary>
        Public Function LoadFile(fileName As String) As Boolean
            Dim old As Image = BackgroundImage
            BackgroundImage = Nothing
            If old IsNot Nothing Then old.Dispose()
            If fileName = "NULL" Then Return False

            Dim png As String = Path.Combine(Path.GetTempPath(), "swimmy-acro-" & Guid.NewGuid().ToString("N"))
            Dim psi As New ProcessStartInfo("pdftoppm", "-png -r 60 -f 1 -l 1 -singlefile """ &
                fileName.Replace("\"c, Path.DirectorySeparatorChar) & """ """ & png & """") With {.UseShellExecute = False}
            Using p As Process = Process.Start(psi)
                p.WaitForExit()
            End Using
            If Not File.Exists(png & ".png") Then Return False
            Using ms As New MemoryStream(File.ReadAllBytes(png & ".png")), img As Image = Image.FromStream(ms)
                BackgroundImage = New Bitmap(img)
            End Using
            File.Delete(png & ".png")
            Return True
        End Function

        ''' <summary>There is no toolbar to show or hide.</summary>
        Public Sub setShowToolbar(bOn As Boolean)
        End Sub

        ''' <summary>The page is always scaled to fit the control (what "Fit", "FitV" and "FitH" ask for).</summary>
        Public Sub setView(viewMode As String)
        End Sub
    End Class

End Namespace
