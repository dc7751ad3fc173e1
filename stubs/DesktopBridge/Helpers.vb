' Stand-in for the DesktopBridge.Helpers package, written from the program's calls only:
' tells whether the program runs as a packaged (Desktop Bridge / MSIX) app.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace DesktopBridge

    Public Class Helpers
        Private Const APPMODEL_ERROR_NO_PACKAGE As Integer = 15700

        <DllImport("kernel32.dll", CharSet:=CharSet.Unicode)>
        Private Shared Function GetCurrentPackageFullName(ByRef packageFullNameLength As Integer, packageFullName As StringBuilder) As Integer
        End Function

        ''' <summary>True when the process has a package identity; False where the API is missing
        ''' (Windows 7, Mono on Linux).</summary>
        Public Function IsRunningAsUwp() As Boolean
            Try
                Dim length As Integer = 0
                Return GetCurrentPackageFullName(length, Nothing) <> APPMODEL_ERROR_NO_PACKAGE
            Catch ex As DllNotFoundException
                Return False
            Catch ex As EntryPointNotFoundException
                Return False
            End Try
        End Function
    End Class

End Namespace
