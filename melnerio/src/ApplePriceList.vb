Imports System.Xml

Public Class ApplePriceList
    Private mXmlDoc As XmlDocument
    Public XmlFile As String

    ''' <summary>
    ''' xml实例化
    ''' </summary>
    ''' <param name="File">xml文件路径</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal File As String)
        mXmlDoc = New XmlDocument
        ' No resolver, so DTDs and external entities are not fetched while loading.
        mXmlDoc.XmlResolver = Nothing
        XmlFile = File
        mXmlDoc.Load(XmlFile)
    End Sub
   
    Public Sub New()
        mXmlDoc = New XmlDocument
        mXmlDoc.XmlResolver = Nothing
    End Sub


    ''' <summary>
    ''' 新建一个xml文件
    ''' </summary>
    ''' <param name="fil"></param>
    ''' <param name="root"></param>
    ''' <remarks></remarks>
    Public Sub app_xmlfile_add(ByVal fil As String, ByVal root As String)
        ' An error reaches the caller, and the file is closed either way.
        Using xmlwrit As New Xml.XmlTextWriter(fil, System.Text.Encoding.UTF8)
            xmlwrit.WriteStartDocument()
            xmlwrit.WriteStartElement(root)
            xmlwrit.WriteEndElement()
            xmlwrit.WriteEndDocument()
            xmlwrit.Flush()
            xmlwrit.Close()
        End Using
    End Sub

    ''' <summary>
    ''' 新建一个节点,及节点里的子节点
    ''' </summary>
    ''' <param name="fil">Xml文件全路径</param>
    ''' <param name="rot">节点</param>
    ''' <param name="nodlst">追加子节点</param>
    ''' <remarks></remarks>
    Public Sub app_xmlelm_nodadd(ByVal fil As String, ByVal rot As String, ByVal nodlst() As String)
        Dim XmlDoc As New Xml.XmlDocument() '创建了对象
        XmlDoc.XmlResolver = Nothing
        XmlDoc.Load(fil)
        Dim xmlelmt As Xml.XmlElement
        Dim XmlSelectSingleNode As Xml.XmlNode
        ' rot is an XPath expression. With no match this is Nothing and the first append
        ' throws.
        XmlSelectSingleNode = XmlDoc.SelectSingleNode(rot)
        Dim nodelist() As String
        For i As Integer = 0 To nodlst.Length - 1
            ' Each entry splits on spaces: "price 12" becomes <price>12</price>. Words after a
            ' second space are dropped, and an entry with no space throws.
            nodelist = Split(nodlst(i), " ")
            xmlelmt = XmlDoc.CreateElement(nodelist(0))
            xmlelmt.InnerText = nodelist(1)
            XmlSelectSingleNode.AppendChild(xmlelmt)
        Next

        ' Saving happens only after every entry is appended, so any failure leaves the file
        ' unchanged and reaches the caller.
        XmlDoc.Save(fil)
    End Sub

    ''' <summary>
    ''' 读取xml文件到给定的文档
    ''' </summary>
    ''' <param name="doc">要加载的文档</param>
    ''' <param name="fil">xml文件路径</param>
    ''' <remarks></remarks>
    Public Sub lodx(ByVal doc As XmlDocument, ByVal fil As String)
        doc.XmlResolver = Nothing
        doc.Load(fil)
    End Sub

    ''' <summary>
    ''' 修改一个节点的文本并保存到XmlFile
    ''' </summary>
    ''' <param name="root">根节点</param>
    ''' <param name="element">要修改的子节点</param>
    ''' <param name="text">新的文本</param>
    ''' <remarks></remarks>
    Public Sub SaveXmlElement(ByVal root As String, ByVal element As String, ByVal text As String)
        mXmlDoc.SelectSingleNode(root & "/" & element).InnerText = text
        mXmlDoc.Save(XmlFile)
    End Sub
End Class
