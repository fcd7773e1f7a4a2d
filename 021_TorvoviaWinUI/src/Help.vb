' Keeps a small XML help map in RSDynamicHelp.xml beside the executable: one helpfile element
' holding a name and URL, and topic elements linking a page name to a fully qualified form name.
' The shared constructor fixes the path, creates the file with an empty help root if it is
' missing, and clears a read-only flag so later saves can write. Every public method first calls
' CreateXmlDoc, then loads the whole file into a fresh XmlDocument, so each call sees what earlier
' calls saved. The writers save the whole document back after each single edit, and HelpTopic and
' HelpFile carry the values in and out.
Imports System.IO
Imports System.Xml

Public Class Help

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Full path of the help file, set once in the shared constructor and read by every other
    ''' member.
    ''' </summary>
    Private Shared DYNAMIC_HELP_XML As String

#Region "Properties"
    Public Shared ReadOnly Property XmlPath() As String
        Get
            Return DYNAMIC_HELP_XML
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Does nothing if the file exists, so it is cheap to call before each load. On failure it only
    ''' shows a message box, so the caller's following Load still throws when no file was written.
    ''' </summary>
    Public Shared Sub CreateXmlDoc()
        If Not File.Exists(DYNAMIC_HELP_XML) Then
            Try
                Dim xmlDoc As XmlDocument = New XmlDocument
                xmlDoc.LoadXml("<?xml version=""1.0"" encoding=""utf-8"" ?>" & vbCrLf _
                                & "<help>" & vbCrLf _
                                & "</help>")
                xmlDoc.Save(DYNAMIC_HELP_XML)
            Catch ex As Exception
                MessageBox.Show("Error creating the xml document. " & vbCrLf & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs before the first use of any shared member of Help, so XmlPath and every method see the
    ''' path already set and the file already created.
    ''' </summary>
    Shared Sub New()

        DYNAMIC_HELP_XML = Application.StartupPath & "\RSDynamicHelp.xml"

        CreateXmlDoc()

        If File.Exists(DYNAMIC_HELP_XML) Then
            ' Masks out only the ReadOnly flag, so attributes of ReadOnly Or Archive still match.
            ' Setting Normal then clears all the other attributes as well.
            If (File.GetAttributes(DYNAMIC_HELP_XML) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                'Thow away the read only so we can write on it again
                File.SetAttributes(DYNAMIC_HELP_XML, FileAttributes.Normal)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unpacks the structure into the string overload, which does the lookup and the save.
    ''' </summary>
    Public Shared Sub MakeTopicEntry(ByVal entry As HelpTopic)
        MakeTopicEntry(entry.PageName, entry.FullyQualifiedFormName)
    End Sub

    Public Shared Sub MakeHelpFileEntry(ByVal entry As HelpFile)
        MakeHelpFileEntry(entry.Name, entry.URL)
    End Sub

    ''' <summary>
    ''' Only one helpfile element is kept. If help/helpfile exists, its name and url attributes are
    ''' overwritten, so calling twice leaves just the second pair; otherwise a new element is
    ''' appended under help.
    ''' </summary>
    Public Shared Sub MakeHelpFileEntry(ByVal szName As String, ByVal szUrl As String)
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xmlNode As XmlNode = Nothing

        'Check to see if the xml document has been made
        CreateXmlDoc()

        'Append URL to DynamicHelp
        xmlDoc.Load(DYNAMIC_HELP_XML)
        xmlNode = xmlDoc.SelectSingleNode("help/helpfile")
        If xmlNode IsNot Nothing Then
            ' Requires an existing helpfile element to carry both name and url attributes, since a
            ' missing attribute yields Nothing here.
            xmlNode.SelectSingleNode("@name").InnerText = szName
            xmlNode.SelectSingleNode("@url").InnerText = szUrl
        Else
            xmlNode = xmlDoc.CreateElement(Nothing, "helpfile", Nothing)

            Dim attrib As XmlAttribute = xmlDoc.CreateAttribute(Nothing, "name", Nothing)
            attrib.Value = szName
            xmlNode.Attributes.Append(attrib)

            attrib = xmlDoc.CreateAttribute(Nothing, "url", Nothing)
            attrib.Value = szUrl
            xmlNode.Attributes.Append(attrib)

            xmlDoc.SelectSingleNode("help").AppendChild(xmlNode)
        End If

        xmlDoc.Save(DYNAMIC_HELP_XML)
    End Sub

    ''' <summary>
    ''' Topics are keyed by the FQFN attribute. A match only has its page replaced; otherwise a new
    ''' topic element is appended, so a form name added through this method appears at most once.
    ''' </summary>
    Public Shared Sub MakeTopicEntry(ByVal szPageName As String, ByVal szFullQualifiedFromName As String)
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xmlNode As XmlNode = Nothing

        'Check to see if the xml document has been made
        CreateXmlDoc()

        'See if the form is in the xml document
        xmlDoc.Load(DYNAMIC_HELP_XML)
        ' The form name sits inside single quotes in the XPath predicate, so it must contain no
        ' single quote for the query to stay valid.
        xmlNode = xmlDoc.SelectSingleNode("help/topic[@FQFN='" & szFullQualifiedFromName & "']")
        If xmlNode IsNot Nothing Then
            xmlNode.SelectSingleNode("@page").InnerText = szPageName
        Else
            Dim attrib As XmlAttribute
            xmlNode = xmlDoc.CreateElement(Nothing, "topic", Nothing)

            attrib = xmlDoc.CreateAttribute(Nothing, "page", Nothing)
            attrib.Value = szPageName
            xmlNode.Attributes.Append(attrib)

            attrib = xmlDoc.CreateAttribute(Nothing, "FQFN", Nothing)
            attrib.Value = szFullQualifiedFromName
            xmlNode.Attributes.Append(attrib)

            xmlDoc.SelectSingleNode("help").AppendChild(xmlNode)
        End If

        xmlDoc.Save(DYNAMIC_HELP_XML)

    End Sub

    Public Shared Function GetHelpTopics() As HelpTopic()
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim lResults() As HelpTopic
        Dim iCount As Integer = 0

        'Check to see if the xml document has been made
        CreateXmlDoc()

        xmlDoc.Load(DYNAMIC_HELP_XML)
        ' ReDim gives Count slots and iCount is incremented before use, so each topic goes to
        ' iCount - 1. For example, 3 topics give an array of 3 with entries in 0 to 2.
        ReDim lResults(xmlDoc.SelectNodes("help/topic").Count - 1)

        For Each xmlNode As XmlNode In xmlDoc.SelectNodes("help/topic")
            iCount += 1
            ' Reads the attribute nodes' Value directly, so each topic element must have both page
            ' and FQFN attributes.
            lResults(iCount - 1) = New HelpTopic(xmlNode.SelectSingleNode("@page").Value, xmlNode.SelectSingleNode("@FQFN").Value)
        Next

        Return lResults

    End Function

    ''' <summary>
    ''' When no topic matches, execution falls off the end and returns the default HelpTopic, whose
    ''' PageName and FullyQualifiedFormName are both Nothing; callers can test a field for Nothing
    ''' to detect this.
    ''' </summary>
    Public Shared Function GetHelpTopicEntry(ByVal szFullQualifiedFormName As String) As HelpTopic
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xmlNode As XmlNode = Nothing

        'Check to see if the xml document has been made
        CreateXmlDoc()

        xmlDoc.Load(DYNAMIC_HELP_XML)
        xmlNode = xmlDoc.SelectSingleNode("help/topic[@FQFN='" & szFullQualifiedFormName & "']")

        If xmlNode IsNot Nothing Then
            Return New HelpTopic With {.PageName = xmlNode.SelectSingleNode("@page").Value,
                                        .FullyQualifiedFormName = xmlNode.SelectSingleNode("@FQFN").Value}
        End If

    End Function

    ''' <summary>
    ''' A missing helpfile element likewise gives a default HelpFile with Name and URL both Nothing.
    ''' </summary>
    Public Shared Function GetHelpFileEntry() As HelpFile
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xmlNode As XmlNode = Nothing

        'Check to see if the xml document has been made
        CreateXmlDoc()

        xmlDoc.Load(DYNAMIC_HELP_XML)
        xmlNode = xmlDoc.SelectSingleNode("help/helpfile")

        If xmlNode IsNot Nothing Then
            Return New HelpFile With {.Name = xmlNode.SelectSingleNode("@name").Value,
                                        .URL = xmlNode.SelectSingleNode("@url").Value}
        End If

    End Function

    ''' <summary>
    ''' Lets DataSet.ReadXml infer tables from the file's elements, so the result mirrors whatever
    ''' topic and helpfile elements exist rather than using the HelpTopic and HelpFile types.
    ''' </summary>
    Public Shared Function GetHelpTopicsDataset() As DataSet
        Dim ds As DataSet = New DataSet()

        'Check to see if the xml document has been made
        CreateXmlDoc()

        ds.ReadXml(DYNAMIC_HELP_XML)
        Return ds
    End Function

End Class

''' <summary>
''' Ties a help page name to the fully qualified name of its form; these are stored as the page and
''' FQFN attributes of a topic element.
''' </summary>
Public Structure HelpTopic
    Public PageName As String
    Public FullyQualifiedFormName As String

    Public Sub New(ByVal szPageName As String, ByVal szFullyQualifiedFormName As String)
        PageName = szPageName
        FullyQualifiedFormName = szFullyQualifiedFormName
    End Sub
End Structure

''' <summary>
''' Name and URL of the single help file, stored as the name and url attributes of help/helpfile.
''' </summary>
Public Structure HelpFile
    Public Name As String
    Public URL As String

    Public Sub New(ByVal szHelpFileName As String, ByVal szURL As String)
        Name = szHelpFileName
        URL = szURL
    End Sub
End Structure
