' Stand-in for the PDF reader's ActiveX control (AxAcroPDFLib.AxAcroPDF), a renderer not to be had
' here. A plain Control that takes the members the viewers call and shows the file name, the page
' and the named destination as text; it renders nothing.
Imports System.Text.RegularExpressions

Namespace AxAcroPDFLib
    Public Class AxAcroPDF
        Inherits Control

        Private _src As String = ""
        Private _page As Integer = 1
        Private _pageCount As Integer = 1
        Private _namedDest As String = ""

        ''' <summary>The file shown. Setting it counts the file's page objects and goes to page 1.</summary>
        Public Property src As String
            Get
                Return _src
            End Get
            Set(value As String)
                _src = value
                _pageCount = Math.Max(1, Regex.Matches(File.ReadAllText(value, System.Text.Encoding.GetEncoding(28591)), "/Type\s*/Page\b").Count)
                _page = 1
                _namedDest = ""
                Invalidate()
            End Set
        End Property

        Public Sub gotoFirstPage()
            GoToPage(1)
        End Sub
        Public Sub gotoPreviousPage()
            GoToPage(_page - 1)
        End Sub
        Public Sub gotoNextPage()
            GoToPage(_page + 1)
        End Sub
        Public Sub gotoLastPage()
            GoToPage(_pageCount)
        End Sub
        Public Sub setShowToolbar(ByVal show As Boolean)
        End Sub
        Public Sub setNamedDest(ByVal nameddest As String)
            _namedDest = nameddest
            Invalidate()
        End Sub

        ''' <summary>Hands the file to the default printer (CUPS lp).</summary>
        Public Sub Print()
            Process.Start("lp", """" & _src & """").WaitForExit()
        End Sub

        Private Sub GoToPage(ByVal page As Integer)
            _page = Math.Max(1, Math.Min(_pageCount, page))
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(Color.White)
            e.Graphics.DrawString("PDF: " & _src & vbCrLf & "Page " & _page & " of " & _pageCount & vbCrLf & "Named destination: " & _namedDest, Font, Brushes.Black, 10, 10)
        End Sub
    End Class
End Namespace
