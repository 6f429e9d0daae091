' Stand-in for System.Runtime.InteropServices.Marshal (mscorlib), only the three members Swimmy calls.
' Mono throws on ReleaseComObject / FinalReleaseComObject for objects that are not COM wrappers and on
' GetTypeFromCLSID. Declared in the project's own source, this class wins over mscorlib's for the project's code,
' so `Imports System.Runtime.InteropServices(.Marshal)` and `Marshal.xxx` calls stay as they are.
Namespace Global.System.Runtime.InteropServices

    Public NotInheritable Class Marshal

        Private Sub New()
        End Sub

        ''' <summary>The Excel stand-in holds no COM reference, so there is nothing to release: no references remain.</summary>
        Public Shared Function ReleaseComObject(o As Object) As Integer
            Return 0
        End Function

        Public Shared Function FinalReleaseComObject(o As Object) As Integer
            Return 0
        End Function

        ''' <summary>The only class registered here is Excel.Application (stubs/Excel.vb), found by its Guid attribute.</summary>
        Public Shared Function GetTypeFromCLSID(clsid As Guid) As Type
            If clsid = GetType(Global.Microsoft.Office.Interop.Excel.Application).GUID Then
                Return GetType(Global.Microsoft.Office.Interop.Excel.Application)
            End If
            Throw New COMException("Class not registered: {" & clsid.ToString() & "}", &H80040154)
        End Function
    End Class

End Namespace
