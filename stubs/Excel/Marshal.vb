' Stand-in for System.Runtime.InteropServices.Marshal.ReleaseComObject, in the global namespace.
' Mono's ReleaseComObject throws "Value must be a Com object." for any object that is not a COM
' object, and the objects of the Excel stand-in are not. Visual Basic finds this class before the
' imported System.Runtime.InteropServices.Marshal, so cleanXls.vb stays as it is. A stand-in
' object holds no COM reference: nothing is released and 0 is returned.
Public Class Marshal
    Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
        Return 0
    End Function
End Class
