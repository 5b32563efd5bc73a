' Reads and writes one attribute of the element at an XPath such as
' "/userSettings/FloatingLicenseApp/UseFloatingLicense" in a small settings file. A missing file or
' element reads as an empty string; the first write creates the file and the elements.
Public Class XMLHelper

    Public Shared Function Read_XML_Value(ByVal file As String, ByVal xpath As String, ByVal attribute As String) As String
        If Not IO.File.Exists(file) Then Return ""
        Dim doc As New Xml.XmlDocument
        doc.Load(file)
        Dim node As Xml.XmlElement = doc.SelectSingleNode(xpath)
        If node Is Nothing Then Return ""
        Return node.GetAttribute(attribute)
    End Function

    Public Shared Sub Write_XML_Value(ByVal file As String, ByVal xpath As String, ByVal attribute As String, ByVal value As String)
        Dim doc As New Xml.XmlDocument
        If IO.File.Exists(file) Then doc.Load(file)
        Dim node As Xml.XmlNode = doc
        For Each name As String In xpath.Trim("/"c).Split("/"c)
            Dim child As Xml.XmlNode = node.SelectSingleNode(name)
            If child Is Nothing Then child = node.AppendChild(doc.CreateElement(name))
            node = child
        Next
        CType(node, Xml.XmlElement).SetAttribute(attribute, value)
        doc.Save(file)
    End Sub

End Class
