Imports System.Xml
Imports System.Windows.Forms

''' <summary>
''' Each function returns the last match found, or "" when nothing matches. On any exception a
''' message box is shown and whatever was read so far is returned.
''' </summary>
Public Class ssXML

    Public Shared Function XMLByReader( _
                        ByVal strFile As String, _
                        ByVal strPattern As String) As String

        'Create an empty return string
        'Add in the default value (ERROR maybe?)
        'Declare the result
        Dim strResult As String = ""
        Dim xmlReader As XmlTextReader = Nothing

        Try

            'Create an object of XMLTextReader
            'Load the file (Or in future XML formatted DB field!)
            xmlReader = New XmlTextReader(strFile)
            ' This first Read moves onto the first node, often the XML declaration.
            xmlReader.Read()


            'Loop through the nodes
            Do While xmlReader.EOF = False
                xmlReader.Read()

                ' IsStartElement skips whitespace and comments first. The loop ends at the first
                ' node that is not a start element.
                If xmlReader.IsStartElement() = False Then
                    Exit Do
                End If

                ' GetAttribute returns Nothing when the attribute is absent, so the result can be
                ' Nothing rather than "".
                strResult = xmlReader.GetAttribute(strPattern)

            Loop

            'Close the reader
            xmlReader.Close()

        Catch ex As Exception
            MessageBox.Show("XMLByReader Function couldn't get text from XML.", _
                                "Melviza", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
        Finally
            ' Closes the file also when reading fails part way.
            If xmlReader IsNot Nothing Then xmlReader.Close()
        End Try

        Return strResult

    End Function


    Public Shared Function XMLbyDoc( _
                        ByVal strFile As String, _
                        ByVal strPattern As String) As String

        'Create an empty return string
        'Add in the default value (ERROR maybe?)
        'Declare the result
        Dim strResult As String = ""

        Try

            'Create an object of XMLDocument
            'Load the file (Or in future XML formatted DB field!)
            Dim xmlFtc As New XmlDocument
            xmlFtc.Load(strFile)


            'Select the nodes with 
            'appropriate selection strCriteria
            Dim xmlNodes As XmlNodeList = xmlFtc.SelectNodes(strPattern)


            'Loop through the nodes
            Dim xmlNode As XmlNode
            ' strPattern is XPath, and an invalid expression throws and is caught below. Only the
            ' last matching node's InnerXml is kept, markup included.
            For Each xmlNode In xmlNodes

                'Return xml for product children nodes (just one per)
                strResult = xmlNode.InnerXml

            Next

        Catch ex As Exception
            MessageBox.Show("XMLByDoc Function couldn't get text from XML.", _
                                "Melviza", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
        End Try

        Return strResult

    End Function


    Public Shared Function XMLbyPath( _
                        ByVal strFile As String, _
                        ByVal strPattern As String) As String

        'Create an empty return string
        'Add in the default value (ERROR maybe?)
        'Declare the result
        Dim strResult As String = ""

        Try

            'Create an object of XPathDocument
            'Load the file (Or in future XML formatted DB field!)
            Dim xmlFtc As New XPath.XPathDocument(strFile)
            Dim xmlFtcNav As XPath.XPathNavigator = xmlFtc.CreateNavigator

            'Select the nodes with 
            'appropriate selection pattern
            Dim xmlFtcIt As XPath.XPathNodeIterator = xmlFtcNav.Select(strPattern)

            'Loop through the nodes
            While xmlFtcIt.MoveNext()

                ' Value joins the text of the node and all its descendants. Each match overwrites
                ' the one before.
                strResult = xmlFtcIt.Current.Value

            End While

        Catch ex As Exception
            MessageBox.Show("XMLByPath Function couldn't get text from XML.", _
                                "Melviza", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
        End Try

        Return strResult

    End Function


End Class
