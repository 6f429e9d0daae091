Namespace AxAcroPDFLib
    Public Class AxAcroPDF
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize
        Public Property OcxState As System.Windows.Forms.AxHost.State
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        Public Function LoadFile(path As String) As Boolean
            Return True
        End Function
        Public Sub setShowToolbar(b As Boolean)
        End Sub
        Public Sub setView(v As String)
        End Sub
    End Class
End Namespace
