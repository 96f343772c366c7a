' Stand-in for Excel, a host program that is not to be had here. It opens no workbook and draws
' no chart: Run writes the macro and the values that it was given to standard output, and Quit
' writes Quit.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property Visible As Boolean

        Public Function Run(ByVal Macro As Object, ByVal ParamArray Args() As Object) As Object
            Console.WriteLine(Macro & "(" & String.Join(", ", Args) & ")")
            Return Nothing
        End Function

        Public Sub Quit()
            Console.WriteLine("Quit")
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(ByVal Filename As String) As Workbook
            Dim bookPath As String = Filename.Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(bookPath) Then
                Throw New FileNotFoundException("'" & Filename & "' が見つかりません。", Filename)
            End If
            Return New Workbook With {.Name = Path.GetFileName(bookPath)}
        End Function
    End Class

    Public Class Workbook
        Public Property Name As String

        Public Sub Close(ByVal SaveChanges As Object)
        End Sub
    End Class
End Namespace
