Option Explicit On
Option Strict On

Imports System.Text.RegularExpressions

Public Class clsHTMLtoRTF

   Private html_section_regex As String = "<(head|style|script)[^>]*>.*?</\1>"
   Private html_lt_regex As String = "&lt;"
   Private html_gt_regex As String = "&gt;"
   Private html_amp_regex As String = "&amp;"
   Private html_tag_regex As String = "<[^>]*?>"
   ' Ignore Whitespace Before Paragraph Start
   Private html_ignorebs_regex As String = "\r|\n"

   ''' <summary>
   ''' Removes every CR and LF, then the head, style and script sections, then every tag, and
   ''' decodes entities last, e.g. "&lt;head&gt;x&lt;/head&gt;&lt;p&gt;a\r\n&amp;lt;b&amp;gt;&lt;/p&gt;"
   ''' becomes "a&lt;b&gt;".
   ''' </summary>
   Public Function HTMLToText(ByVal htmlText As String) As String
      Dim sourceHTMLText As String = htmlText

      ' Remove HTML Development formatting
      ' Replace line breaks with space
      ' because browsers inserts space
      sourceHTMLText = Regex.Replace(sourceHTMLText, html_ignorebs_regex, "")

      ' Remove the head, style and script sections, then every tag
      sourceHTMLText = Regex.Replace(sourceHTMLText, html_section_regex, "")
      sourceHTMLText = Regex.Replace(sourceHTMLText, html_tag_regex, "")

      ' Replace HTML Entities
      sourceHTMLText = HTMLEntities(sourceHTMLText)

      ' Return HTML and return string
      Return sourceHTMLText
   End Function

   ''' <summary>
   ''' Decoding &amp;amp; before &amp;lt; would turn the literal text "&amp;amp;lt;" into "&lt;"
   ''' instead of "&amp;lt;".
   ''' </summary>
   Private Function HTMLEntities(ByVal text As String) As String
      ' Replace HTML Entities
      ' Replace greater than and less than HTML Entities 
      ' after removing tags

      text = Regex.Replace(text, html_lt_regex, "<")
      text = Regex.Replace(text, html_gt_regex, ">")
      ' Replace ampersand HTML Entities last
      text = Regex.Replace(text, html_amp_regex, "&")
      Return text
   End Function

End Class
