' Stand-in for Marshal.ReleaseComObject, for the objects of the Excel stand-in (stubs/Excel): Mono's
' Marshal.ReleaseComObject accepts only COM objects, while the stand-in's are plain .NET objects.
' Compiled into the program off Windows, where the program's fully qualified call binds to it.

Namespace Global.System.Runtime.InteropServices

    Friend NotInheritable Class Marshal

        ' The stand-in's objects hold nothing to release, so no reference is left to count.
        Public Shared Function ReleaseComObject(o As Object) As Integer
            Return 0
        End Function

    End Class

End Namespace
