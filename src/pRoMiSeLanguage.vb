Imports System.IO
Imports System.Xml.Linq
Imports System.Xml.XPath

Namespace pRoMiSeLanguage
    Public Class Language_Data
        Public Lang As String
    End Class

    Public Module pRoMiSeLanguage
        'Texts of one page, type and language from the language file, in the file's order; itemID -1 gives all.
        Public Function ListLangInfo(ByVal pageID As Integer, ByVal typeID As Integer, ByVal itemID As Integer, ByVal langID As Integer, ByVal path As String) As List(Of Language_Data)
            Dim listLang As New List(Of Language_Data)
            ' Counts every matching Text node, not just the ones added, so itemID is a zero-based
            ' position, e.g. itemID 2 returns only the third Text.
            Dim i As Integer = 0
            Using stream As FileStream = File.OpenRead(path)
                ' The numeric IDs are concatenated straight into the XPath, so each attribute must
                ' match their plain decimal form.
                For Each textNode As XElement In XDocument.Load(stream).XPathSelectElements("/Language/Page[@ID=" & pageID & "]/Type[@ID=" & typeID & " and @Lang=" & langID & "]/Text")
                    If itemID = -1 OrElse itemID = i Then listLang.Add(New Language_Data With {.Lang = textNode.Value})
                    i += 1
                Next
            End Using
            Return listLang
        End Function
    End Module
End Namespace
