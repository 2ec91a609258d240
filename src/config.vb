' Keeps settings as elements under one XML root, loaded once when constructed and written back
' only by Complete. Callers create an instance, read or set values by element name, then call
' Complete; changes made without Complete never reach disk.
Imports System.Xml

Public Class config
    Dim dConfig As New XmlDocument
    Dim sPath As String

    Sub New(ByVal Path As String)
        sPath = Path
        If System.IO.File.Exists(sPath) Then
            dConfig.Load(sPath)
        Else
            dConfig.AppendChild(dConfig.CreateElement("QuickSVG"))
        End If
    End Sub

    Public Function GetValue(ByVal sKey As String) As String
        Try
            ' The key becomes a "//" XPath, so the first element of that name anywhere matches; a
            ' missing key leaves Nothing, and reading InnerText then throws, which returns an
            ' empty string.
            Dim sResult As String = dConfig.SelectSingleNode("//" & sKey).InnerText
            If sResult Is Nothing Then
                Return String.Empty
            Else
                Return sResult
            End If
        Catch ex As System.Xml.XPath.XPathException
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function SetValue(ByVal sKey As String, ByVal sValue As String) As Boolean
        Try
            Dim selNode As XmlElement = dConfig.SelectSingleNode("//" & sKey)
            If selNode Is Nothing Then
                ' Unknown keys are appended under the root element, so the next lookup finds them.
                Dim el As XmlElement = dConfig.CreateElement(sKey)
                el.InnerText = sValue
                dConfig.DocumentElement.AppendChild(el)
            Else
                selNode.InnerText = sValue
            End If
        Catch ex As System.Xml.XPath.XPathException
            Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    Public Function Complete() As Boolean
        ' Every save rewrites LastEdit, so it fails if that update fails.
        If Not SetValue("LastEdit", Date.Now.ToString) Then
            Return False
        End If
        Try
            dConfig.Save(sPath)
        Catch ex As Exception
            Trace.WriteLine(ex)
            Return False
        End Try

        Return True
    End Function
End Class
