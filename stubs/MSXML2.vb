' Stand-in for MSXML2 (Microsoft XML 3.0, a Windows COM library): the members that csvmove calls, on System.Xml.
Namespace MSXML2
    Public Class DOMDocument30
        Private ReadOnly document As New Xml.XmlDocument

        ' Like the COM library, load reports a missing or broken file by returning False.
        Public Function load(ByVal xmlSource As String) As Boolean
            Try
                document.Load(xmlSource)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList
            Return New IXMLDOMNodeList(document.SelectNodes(queryString))
        End Function

        ' Nothing where no node matches.
        Public Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode
            Dim node = document.SelectSingleNode(queryString)
            Return If(node Is Nothing, Nothing, New IXMLDOMNode(node))
        End Function
    End Class

    Public Class IXMLDOMNodeList
        Friend ReadOnly nodes As Xml.XmlNodeList

        Friend Sub New(ByVal nodes As Xml.XmlNodeList)
            Me.nodes = nodes
        End Sub
    End Class

    Public Class IXMLDOMNode
        Private ReadOnly node As Xml.XmlNode

        Friend Sub New(ByVal node As Xml.XmlNode)
            Me.node = node
        End Sub

        Public ReadOnly Property text As String
            Get
                Return node.InnerText
            End Get
        End Property
    End Class
End Namespace
