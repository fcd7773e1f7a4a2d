' Gives derived writers helpers to build an XmlDocument, format values in XML schema text form,
' validate the document against a schema file, save it to an existing directory, or post it over
' HTTP. Most helpers report problems through IMethodResult (Success, NotValid or Exception) rather
' than by throwing. The HTTP path runs through EdiCommunicationHelper, which sends the serialised
' document as Latin-1 bytes with credentials and reads the reply. TransactionResult can then parse
' that reply from its root attributes and Error elements. Validation events are gathered in an
' instance list that SchemaValidationEvent fills while ValidateXmlAgainstDataDictionary runs.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.xml
Imports System.Xml.Schema
Imports System.IO

Public Class XmlFileWriterBase
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Filled by SchemaValidationEvent while Validate runs; holds the events reported by the
    ''' latest validation on this instance.
    ''' </summary>
    Private Property ValidationErrors As List(Of ValidationEventArgs)

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        ValidationErrors = New List(Of ValidationEventArgs)
    End Sub

    ''' <summary>
    ''' XmlDocument accepts a declaration only as its first node, so call this before appending the
    ''' root element; otherwise the insert throws and comes back as an Exception result.
    ''' </summary>
    Protected Function CreateDeclaration(version As String, encoding As String, standAlone As String, ByRef xmlDoc As XmlDocument) As IMethodResult
        Try
            Dim xmldec As XmlDeclaration
            xmldec = xmlDoc.CreateXmlDeclaration(version, encoding, standAlone)
            xmlDoc.AppendChild(xmldec)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The element belongs to xmlDoc but is not attached yet, so the caller must append it, either
    ''' with AppendChildElement or to the document itself.
    ''' </summary>
    Protected Function CreateElement(ByRef xmlDoc As XmlDocument, elementName As String) As XmlElement
        Dim element As XmlElement
        element = xmlDoc.CreateElement(elementName)

        Return element
    End Function

    Protected Sub AppendChildElement(ByRef parentElement As XmlElement, ByRef childElement As XmlElement)
        parentElement.AppendChild(childElement)
    End Sub

    ''' <summary>
    ''' Boolean.ToString would give "True" or "False", but XML schema booleans need the lowercase
    ''' forms.
    ''' </summary>
    Protected Function BooleanToXml(value As Boolean) As String
        Dim xmlValue As String

        If value = True Then
            xmlValue = "true"
        Else
            xmlValue = "false"
        End If

        Return xmlValue
    End Function

    ''' <summary>
    ''' Invariant culture keeps the digits and separators fixed whatever the machine's settings are;
    ''' the time of day is dropped.
    ''' </summary>
    Protected Function DateToXml(value As Date) As String
        Return value.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The quoted 'T' is written literally, and no fractional seconds or time-zone offset appear in
    ''' the output.
    ''' </summary>
    Protected Function DateTimeToXml(value As Date) As String
        Return value.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function


    Protected Function IntegerToXml(value As Int32) As String
        Return value.ToString
    End Function


    Protected Function GetXml(xmlDoc As XmlDocument) As String
        Return xmlDoc.OuterXml
    End Function

    ''' <summary>
    ''' The attribute has no namespace, and XmlAttributeCollection.Append replaces any existing
    ''' attribute of the same name on the element.
    ''' </summary>
    Protected Sub AppendXmlAttribute(xmlDoc As xmlDocument, xmlElement As xmlElement, attributeName As String, attributeValue As String)
        Dim xmlAttr As XmlAttribute = xmlDoc.CreateAttribute(attributeName)
        xmlAttr.Value = attributeValue
        xmlElement.Attributes.Append(xmlAttr)
    End Sub

    ''' <summary>
    ''' Returns Success when no events were reported. It returns NotValid for an empty path, a
    ''' missing file or any reported event, and Exception when loading the schema or validating
    ''' throws; a null path also ends as Exception because Length is read on it.
    ''' </summary>
    Protected Function ValidateXmlAgainstDataDictionary(ByRef xmlDoc As XmlDocument, dictionaryFileLocation As String) As IMethodResult
        Dim errorMessage As String = String.Empty
        Try
            Dim xmlTransactionEventHandler As New System.Xml.Schema.ValidationEventHandler(AddressOf SchemaValidationEvent)

            If dictionaryFileLocation.Length = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.NotValid, "Data dictionary has not been set.")
            End If

            If Not IO.File.Exists(dictionaryFileLocation) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.NotValid, String.Format("Could not find data dictionary at file location {0}", dictionaryFileLocation))
            End If

            ' The schema joins the document's own schema set, so it stays attached to xmlDoc after
            ' this call returns.
            xmlDoc.Schemas.Add(String.Empty, dictionaryFileLocation)
            ' Cleared before each run so that the result reflects only this validation.
            ValidationErrors.Clear()
            ' Passing a handler makes Validate report each problem to SchemaValidationEvent
            ' instead of throwing on the first error.
            xmlDoc.Validate(xmlTransactionEventHandler)

            If ValidationErrors.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else

                ' Only Error-severity events go into the message, each followed by a newline. If
                ' only warnings were reported, the result is still NotValid but carries an empty
                ' message.
                errorMessage = ValidationErrors.Where(Function(validationErr) validationErr.Severity = XmlSeverityType.Error).Aggregate(errorMessage, Function(current, validationErr) current & validationErr.Message & vbNewLine)

                Return New MethodResult(IMethodResult.MethodResultStatus.NotValid, errorMessage)
            End If


        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try

    End Function

    Private Sub SchemaValidationEvent(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)
        ValidationErrors.Add(e)
    End Sub

    ''' <summary>
    ''' The directory is not created here, so a missing one gives NotValid; Save overwrites an
    ''' existing file of the same name.
    ''' </summary>
    Protected Function WriteXmlDocToFile(ByRef xmlDoc As XmlDocument, fileName As String, filePath As String) As IMethodResult
        Try
            'next make sure the directory exists:
            If Not IO.Directory.Exists(filePath) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.NotValid, String.Format("The directory {0} does not exist.", filePath))
            End If

            xmlDoc.Save(Path.Combine(filePath, fileName))

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Succeeds only when the helper call succeeds and the reply parses as a TransactionResult with
    ''' OK set. Every failure, including missing settings, comes back as Exception with a message.
    ''' </summary>
    Protected Function SubmitFileHttp(xmlDoc As XmlDocument, resultTransactionType As String, url As String, username As String, password As String) As IMethodResult
        Try
            Dim xml As String = GetXml(xmlDoc)

            Dim xmlResponse As String = String.Empty

            ' All three settings are required on this path, while the overload below needs only
            ' the URL.
            If String.IsNullOrEmpty(url) Or String.IsNullOrEmpty(username) Or String.IsNullOrEmpty(password) Then
                Throw New Exception("Could not submit file - please ensure URL, username and password are set in Settings.")
            End If

            Dim submitResult = EdiCommunicationHelper.CommunicateWithHttpServer(url, username, password, xml, resultTransactionType, xmlResponse)

            ' xmlResponse is only assigned once the reply has parsed as XML. After a transport
            ' or parse failure this gets an empty string, and the error is the helper's
            ' exception message. A reply that
            ' TransactionResult cannot read throws here and comes back as Exception.
            Dim response As New EdiCommunicationHelper.TransactionResult(xmlResponse)

            If submitResult.Result <> IMethodResult.MethodResultStatus.Success OrElse Not response.OK Then
                ' An empty reply means the helper failed before a usable reply arrived, so the
                ' helper's message is used; otherwise the reply's own error text is returned.
                Throw New Exception(If(String.IsNullOrEmpty(xmlResponse), submitResult.ErrorMessage, response.ErrorMessage))
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Credentials may be empty here and the reply is not parsed, so success only means the helper
    ''' got a non-empty body back.
    ''' </summary>
    Protected Function SubmitFileHttp(xmlDoc As XmlDocument, url As String, username As String, password As String) As IMethodResult
        Try
            Dim xml As String = GetXml(xmlDoc)

            If String.IsNullOrEmpty(url) Then
                Throw New Exception("Could not submit file - please ensure the server URL is set.")
            End If

            Dim submitResult = EdiCommunicationHelper.CommunicateWithHttpServer(url, username, password, xml)

            If submitResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(submitResult.ErrorMessage)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

End Class


Public Class EdiCommunicationHelper
    'NOTE: requestMessage MUST be encoded as Latin-1 otherwise sending of UTF-8 files with accented characters fails.
    Public Shared Function CommunicateWithHttpServer(url As String, username As String, password As String, requestMessage As String, responseType As String, ByRef xmlResponse As String) As IMethodResult
        Dim response As System.Net.HttpWebResponse = Nothing
        Dim responseText As String = String.Empty

        'add "http://" if not there already
        If Not url.StartsWith("http://") AndAlso Not url.StartsWith("https://") Then
            url = String.Format("http://{0}", url)
        End If


        Try
            Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)

            request.ContentType = "text/xml"
            request.KeepAlive = True
            ' Latin-1 encodes one byte per character, so the character count here matches the byte
            ' count written below.
            request.ContentLength = Len(requestMessage)
            request.Accept = "*/*"
            ' With PreAuthenticate, once a request to this path has authenticated, later requests
            ' send the credentials without waiting for a challenge.
            request.PreAuthenticate = True
            request.Method = "POST"
            request.Credentials = New System.Net.NetworkCredential(username, password)

            ' The default HttpWebRequest timeout is 100,000 ms, so this waits up to 1,000,000 ms,
            ' about 16.7 minutes.
            request.Timeout = request.Timeout * 10 'set time out to be 10 time the default

            'code adapted from http://support.microsoft.com/kb/313775:
            Using requestStream As IO.Stream = request.GetRequestStream
                Dim byteStream() As Byte 'Write byteStream to request stream.
                byteStream = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(requestMessage)
                ' Write output stream to request stream
                requestStream.Write(byteStream, 0, byteStream.Length)
                requestStream.Close()
            End Using


            'Get response:
            response = request.GetResponse
            'Read response from stream:
            Using responseStream As New IO.StreamReader(response.GetResponseStream)
                responseText = responseStream.ReadToEnd
                responseStream.Close()
            End Using

            ' LoadXml throws on a body that is not XML, which lands in the general Catch and
            ' leaves xmlResponse unassigned.
            Dim xmlResponseDoc As New XmlDocument
            xmlResponseDoc.LoadXml(responseText)
            Dim docElement As XmlElement = xmlResponseDoc.DocumentElement

            ' GetAttribute returns an empty string for a missing attribute, so a root without
            ' TransactionType matches only an empty responseType.
            If LCase(docElement.GetAttribute("TransactionType")) = LCase(responseType) Then
                xmlResponse = responseText
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
                xmlResponse = responseText
                Return New MethodResult(IMethodResult.MethodResultStatus.Exception, xmlResponse)
            End If

        Catch ex As System.Net.WebException
            ' A non-success HTTP status arrives here, and the error response is closed so that its
            ' connection is released.
            If ex.Response IsNot Nothing Then
                ex.Response.Close()
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        Finally
            ' Closes a response that was obtained even when reading or parsing it failed.
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Uses the same request setup as the overload above, but the reply is neither parsed nor
    ''' checked: any non-empty body counts as Success and an empty one as Exception.
    ''' </summary>
    Public Shared Function CommunicateWithHttpServer(url As String, username As String, password As String, requestMessage As String) As IMethodResult
        Dim response As System.Net.HttpWebResponse = Nothing
        Dim responseText As String = String.Empty

        'add "http://" if not there already
        If Not url.StartsWith("http://") AndAlso Not url.StartsWith("https://") Then
            url = String.Format("http://{0}", url)
        End If

        Try
            Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)


            request.ContentType = "text/xml"
            request.KeepAlive = True
            request.ContentLength = Len(requestMessage)
            request.Accept = "*/*"
            request.PreAuthenticate = True
            request.Method = "POST"
            request.Credentials = New System.Net.NetworkCredential(username, password)

            request.Timeout = request.Timeout * 10 'set time out to be 10 time the default

            'code adapted from http://support.microsoft.com/kb/313775:
            Using requestStream As IO.Stream = request.GetRequestStream
                Dim byteStream() As Byte 'Write byteStream to request stream.
                byteStream = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(requestMessage)
                ' Write output stream to request stream
                requestStream.Write(byteStream, 0, byteStream.Length)
                requestStream.Close()
            End Using


            'Get response:
            response = request.GetResponse
            'Read response from stream:
            Using responseStream As New IO.StreamReader(response.GetResponseStream)
                responseText = responseStream.ReadToEnd
                responseStream.Close()
            End Using

            If String.IsNullOrEmpty(responseText) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "No response returned from server.")
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As System.Net.WebException
            If ex.Response IsNot Nothing Then
                ex.Response.Close()
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try


    End Function

    ''' <summary>
    ''' Holds the fields read from a server reply's root element and its Error descendants;
    ''' SubmitFileHttp checks Ok and shows ErrorMessage.
    ''' </summary>
    Public Class TransactionResult
        Public Property Ok As Boolean
        Public Property ErrorMessage As String
        Public Property Version As String
        Public Property TransactionType As String
        Public Property SerialNumber As String
        Public Property PartnerId As String

        Public Sub New(xmlRespose As String)
            ' An empty reply is treated as a failed send rather than parsed.
            If String.IsNullOrEmpty(xmlRespose) Then
                Ok = False
                ErrorMessage = "No Response from server - could not send file."
            Else
                LoadPropertiesFromXml(xmlRespose)
            End If
        End Sub

        Private Sub LoadPropertiesFromXml(xmlResponse As String)

            Dim xDoc As System.Xml.Linq.XDocument
            Using stream As Stream = Torvovia.Core.Util.StringToStream(xmlResponse)
                ' XDocument.Load throws on a body that is not XML, and that exception leaves this
                ' constructor for its caller.
                xDoc = System.Xml.Linq.XDocument.Load(stream)
            End Using
            ' The @ axis yields Nothing for an attribute the root does not have.
            Version = xDoc.Root.@Version
            TransactionType = xDoc.Root.@TransactionType
            SerialNumber = xDoc.Root.@SerialNumber
            PartnerId = xDoc.Root.@PartnerID

            Dim approved As String = xDoc.Root.@OK
            ' VB compares Nothing as equal to "", so a missing or empty OK attribute counts as
            ' approved.
            If approved = "" Then
                Ok = True
            Else
                ' CType accepts "true" or "false" in any case and numeric strings, where 0 is
                ' False and other numbers True. Any other text throws InvalidCastException out of
                ' the constructor.
                Ok = CType(approved, Boolean)
            End If

            Dim errors = xDoc.Root.Descendants("Error")
            If errors IsNot Nothing Then
                ' Each Error becomes "Code : Description", a newline and its Resolution, with
                ' entries separated by a blank line. Code="E1" with Description "Bad" and
                ' Resolution "Fix" gives "E1 : Bad" followed by "Fix". With no Error elements, the
                ' message is empty.
                ErrorMessage = String.Join(vbNewLine & vbNewLine, (From errLine In errors Select errLine.@Code & " : " & errLine.Elements("Description").Value & vbNewLine & errLine.Elements("Resolution").Value).ToArray)
            End If

            errors = Nothing
            xDoc = Nothing

        End Sub
    End Class

End Class
