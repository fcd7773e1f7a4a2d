' Keeps an XML configuration file in memory and reads and edits its settings and connection
' strings. The constructor loads the file at the given path into one XmlDocument that every getter
' and setter works on. Setters change only that document, and nothing reaches disk until
' SaveAppConfig writes it back to the same path. Plain settings are add elements with key and
' value attributes inside a section named after a branch enum value. Connection strings are add
' elements with name, connectionString and providerName attributes. When the constructor's flag is
' set, connection string values pass through RadEncrypt on the way in and out.
Imports System.Reflection
Imports Torvovia.Interfaces
Imports System.Configuration
Imports System.IO

Public Class AppConfig
    Implements Torvovia.Interfaces.IAppConfig

    ''' <summary>
    ''' Shared by every method; holds the loaded file, including any changes from the setters that
    ''' have not been saved.
    ''' </summary>
    Private mXmlAppConfigDocument As New System.Xml.XmlDocument
    Private mszAppConfigPath As String
    ''' <summary>
    ''' Loads the file at once, so a missing file makes construction throw rather than failing on a
    ''' later read. The flag is stored before the load and decides, for this instance's whole life,
    ''' whether connection strings are encrypted.
    ''' </summary>
    Public Sub New(ByVal AppConfigPath As String, encryptConnectionString As Boolean)
        _encryptConnectionString = encryptConnectionString
        mszAppConfigPath = AppConfigPath
        ReadAppConfig()
    End Sub
    Private _encryptConnectionString As Boolean = False

    ''' <summary>
    ''' Throws when the file is absent. Otherwise Load replaces the document's content, so calling
    ''' this again discards edits that SaveAppConfig has not yet written.
    ''' </summary>
    Public Sub ReadAppConfig() Implements IAppConfig.ReadAppConfig
        Dim ConfigInfoAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ConfigInfo As New IO.FileInfo(mszAppConfigPath)
        If Not ConfigInfo.Exists Then
            Throw New SystemException("Missing App.Config file:" & vbNewLine & mszAppConfigPath)
        End If
        mXmlAppConfigDocument.Load(ConfigInfo.FullName)

    End Sub

    ''' <summary>
    ''' The file must still exist at the path, so this overwrites an existing file but never creates
    ''' one.
    ''' </summary>
    Public Sub SaveAppConfig() Implements IAppConfig.SaveAppConfig
        Dim ConfigInfoAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ConfigInfo As New IO.FileInfo(mszAppConfigPath)
        If Not ConfigInfo.Exists Then
            Throw New SystemException("Missing config file")
        End If
        mXmlAppConfigDocument.Save(ConfigInfo.FullName)
    End Sub

    ''' <summary>
    ''' Builds an add element with key and value attributes, the shape that GetString, GetInt32,
    ''' SetString and SetInt32 look up by key.
    ''' </summary>
    Private Sub ElementAdd(MyRootNode As System.Xml.XmlNode, KeyName As String, Value As String)
        Dim xmlElementObj As System.Xml.XmlElement = mXmlAppConfigDocument.CreateElement("add")
        xmlElementObj.SetAttribute("key", KeyName)
        xmlElementObj.SetAttribute("value", Value)
        MyRootNode.AppendChild(xmlElementObj)
    End Sub

    ''' <summary>
    ''' Builds a connection string entry. The provider defaults to System.Data.SqlClient, and
    ''' SetConnectionString always passes that provider.
    ''' </summary>
    Private Sub ConnectionStringAdd(MyRootNode As System.Xml.XmlNode, ConnectionStringName As String, Value As String, Optional ProviderName As String = "System.Data.SqlClient")
        Dim xmlElementObj As System.Xml.XmlElement = mXmlAppConfigDocument.CreateElement("add")
        xmlElementObj.SetAttribute("name", ConnectionStringName)
        xmlElementObj.SetAttribute("connectionString", Value)
        xmlElementObj.SetAttribute("providerName", ProviderName)
        MyRootNode.AppendChild(xmlElementObj)
    End Sub

    ''' <summary>
    ''' Creates an empty element in no namespace, appends it as the last child of the root
    ''' configuration element and returns the appended node. Throws if the document root is not
    ''' configuration.
    ''' </summary>
    Function AddConfigurationSection(sectionName As String) As Xml.XmlNode
        Dim sectionNode As Xml.XmlNode = mXmlAppConfigDocument.CreateNode(Xml.XmlNodeType.Element, sectionName, "")
        Dim ParentNode As Xml.XmlNode = mXmlAppConfigDocument.DocumentElement.SelectSingleNode("/configuration")
        If Not ParentNode Is Nothing Then
            AddConfigurationSection = ParentNode.AppendChild(sectionNode)
        Else
            Throw New SystemException("Unable to select node = /configuration")
        End If
    End Function


    ''' <summary>
    ''' If the connectionStrings section is missing, the section declarations are added first and
    ''' then the section is appended at the end of the root. The value is encrypted before the
    ''' add-or-update choice, so both paths store the same form. An existing entry keeps its
    ''' providerName, and only its connectionString changes.
    ''' </summary>
    Public Sub SetConnectionString(ConnectionStringName As String, Value As String) Implements IAppConfig.SetConnectionString
        Try
            Dim ConnectionStringsRootNode As Xml.XmlNode = mXmlAppConfigDocument.Item("configuration").Item("connectionStrings")
            If ConnectionStringsRootNode Is Nothing Then
                AddMissingEnterpriseLibSettings()
                ConnectionStringsRootNode = AddConfigurationSection("connectionStrings")
            End If

            Dim ConnectionStringNode As Xml.XmlNode = ConnectionStringsRootNode.SelectSingleNode("//add[@name='" & ConnectionStringName & "']")
            If _encryptConnectionString Then Value = RadEncrypt.SimpleEncrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, Value)
            If ConnectionStringNode Is Nothing Then
                ConnectionStringAdd(ConnectionStringsRootNode, ConnectionStringName, Value, "System.Data.SqlClient")
            Else
                'And finally set the new value
                ConnectionStringNode.Attributes.GetNamedItem("connectionString").Value = Value
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes every child of connectionStrings as one line of name and connectionString, decrypted
    ''' when encryption is on. The heading is inserted at position 0 after the loop. With no such
    ''' section the call throws, since ChildNodes is read from Nothing.
    ''' </summary>
    Function ConnectionStringsToString() As String
        Dim sb As New Text.StringBuilder
        Dim ConnectionStringsRootNode As Xml.XmlNode
        Dim ConnectionStringValue As String
        ConnectionStringsRootNode = mXmlAppConfigDocument.Item("configuration").Item("connectionStrings")
        For Each node As Xml.XmlNode In ConnectionStringsRootNode.ChildNodes
            Dim Attribs As Xml.XmlAttributeCollection
            Attribs = node.Attributes
            If _encryptConnectionString Then
                ConnectionStringValue = RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, Attribs.GetNamedItem("connectionString").Value)
            Else
                ConnectionStringValue = Attribs.GetNamedItem("connectionString").Value
            End If
            sb.Append("name=" & Chr(34) & Attribs.GetNamedItem("name").Value & Chr(34) & " connectionString=" & Chr(34) & ConnectionStringValue & Chr(34) & vbCrLf)
        Next
        sb.Insert(0, "List Connections:" & vbCrLf)
        Return sb.ToString
    End Function


    ''' <summary>
    ''' Tries the running process's own configuration through ConfigurationManager first, and any
    ''' exception there falls through to the loaded document. If both attempts fail, defaultValue is
    ''' returned as given and is never decrypted.
    ''' </summary>
    Public Function GetConnectionString(connectionStringName As String, defaultValue As String) As String Implements IAppConfig.GetConnectionString
        Dim value As String = defaultValue

        Try

            ' An unknown name yields Nothing here, so reading ConnectionString throws and control
            ' moves on to the second attempt.
            value = ConfigurationManager.ConnectionStrings(connectionStringName).ConnectionString

            If _encryptConnectionString Then
                Return RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, value)
            Else
                Return value
            End If


        Catch ex As Exception
        End Try


        Try
            value = mXmlAppConfigDocument.Item("configuration").Item("connectionStrings").SelectSingleNode("//add[@name='" & connectionStringName & "']").Attributes.GetNamedItem("connectionString").Value
            If _encryptConnectionString Then
                Return RadEncrypt.SimpleDecrypt(RadEncrypt.EncryptMethodIndex.ConnectionString, value)
            Else
                Return value
            End If

        Catch ex As Exception
            Return defaultValue
        End Try

    End Function

    ''' <summary>
    ''' LogonName is read first, and Password only when LogonName is not empty, so a blank logon
    ''' leaves Password as CoreCredentials starts it. Any exception returns the object as filled so
    ''' far.
    ''' </summary>
    Function GetCoreCredentials() As Interfaces.ICoreCredentials Implements IAppConfig.GetCoreCredentials
        Dim creds As ICoreCredentials = New CoreCredentials
        Try
            creds.LogonName = GetString(IAppConfig.zalbeRexBranchName.CoreSettings, "LogonName", String.Empty)
            If creds.LogonName.Length > 0 Then
                creds.Password = GetString(IAppConfig.zalbeRexBranchName.CoreSettings, "Password", String.Empty)
            End If
            Return creds
        Catch ex As Exception
            Return creds
        End Try
    End Function

    ''' <summary>
    ''' Stored as an integer where any value above zero means true. For example "1" gives True,
    ''' while "0", "-1", a missing key or a non-numeric value give False.
    ''' </summary>
    Public ReadOnly Property AutoDbUpdate As Boolean Implements IAppConfig.AutoDbUpdate
        Get
            Return GetInt32(IAppConfig.zalbeRexBranchName.CoreSettings, "AutoDbUpdate", 0) > 0
        End Get
    End Property

    ''' <summary>
    ''' Same rule as AutoDbUpdate: true only when the stored integer is above zero.
    ''' </summary>
    Public ReadOnly Property RememberLastConnection As Boolean Implements IAppConfig.RememberLastConnection
        Get
            Return GetInt32(IAppConfig.zalbeRexBranchName.CoreSettings, "RememberLastConnection", 0) > 0
        End Get
    End Property

    ''' <summary>
    ''' Changes only the in-memory document, and SaveAppConfig must run for the change to persist.
    ''' The section is found by the name of the enum value.
    ''' </summary>
    Public Sub SetString(Branch As IAppConfig.zalbeRexBranchName, KeyName As String, Value As String) Implements IAppConfig.SetString
        Try
            Dim ParentNode As Xml.XmlNode = mXmlAppConfigDocument.Item("configuration").Item(Branch.ToString)
            ' Only Branch's own add elements are searched, so a key of the same name in another
            ' section is left alone. A missing Branch section is not created, and the call throws.
            Dim xmlNode As Xml.XmlNode = ParentNode.SelectSingleNode("add[@key='" & KeyName & "']")
            If xmlNode Is Nothing Then
                ElementAdd(ParentNode, KeyName, Value)
            Else
                xmlNode.Attributes.GetNamedItem("value").Value = Value
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Unlike SetString, a missing section raises a SystemException that names it. The number is
    ''' stored as its string form, so 5 becomes "5", which GetInt32 turns back into a number with
    ''' CInt.
    ''' </summary>
    Public Sub SetInt32(Branch As IAppConfig.zalbeRexBranchName, KeyName As String, Value As Int32) Implements IAppConfig.SetInt32
        Try
            Dim ParentNode As Xml.XmlNode = mXmlAppConfigDocument.Item("configuration").Item(Branch.ToString)
            If ParentNode Is Nothing Then
                Throw New SystemException("Unable to find section in config file: " & Branch.ToString)
            End If
            Dim xmlNode As Xml.XmlNode = ParentNode.SelectSingleNode("add[@key='" & KeyName & "']")
            If xmlNode Is Nothing Then
                ElementAdd(ParentNode, KeyName, Value.ToString)
            Else
                xmlNode.Attributes.GetNamedItem("value").Value = Value.ToString
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Never throws. A missing section, a missing key or an add element without a value attribute
    ''' all return defaultValue.
    ''' </summary>
    Public Function GetString(branch As IAppConfig.zalbeRexBranchName, keyName As String, defaultValue As String) As String Implements IAppConfig.GetString
        Try
            Dim ParentNode As Xml.XmlNode = mXmlAppConfigDocument.Item("configuration").Item(branch.ToString)
            Dim xmlNode As Xml.XmlNode = ParentNode.SelectSingleNode("add[@key='" & keyName & "']")
            If xmlNode Is Nothing Then Return defaultValue
            Dim Value As Xml.XmlNode = xmlNode.Attributes.GetNamedItem("value")
            If Value Is Nothing Then Return defaultValue
            Return Value.Value
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' A missing section or key returns defaultValue. A value CInt cannot convert, such as "abc",
    ''' also returns it because the exception is caught. CInt rounds rather than truncates, so a
    ''' stored "2.6" reads as 3.
    ''' </summary>
    Public Function GetInt32(branch As IAppConfig.zalbeRexBranchName, KeyName As String, defaultValue As Integer) As Integer Implements IAppConfig.GetInt32
        Dim ParentNode As Xml.XmlNode
        Dim xmlNode As Xml.XmlNode
        Try
            ParentNode = mXmlAppConfigDocument.Item("configuration").Item(branch.ToString)
            If ParentNode Is Nothing Then Return defaultValue
            xmlNode = ParentNode.SelectSingleNode("add[@key='" & KeyName & "']")
            If xmlNode Is Nothing Then Return defaultValue
            Return CInt(xmlNode.Attributes.GetNamedItem("value").Value)

        Catch ex As Exception
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Needs a configSections element; without one objNode is Nothing and the first lookup throws.
    ''' Each of the two section declarations is appended only if no section with that name exists. A
    ''' dataConfiguration element with defaultDatabase Primary is appended to the root only if none
    ''' exists, so repeated calls add nothing.
    ''' </summary>
    Private Sub AddMissingEnterpriseLibSettings()
        Dim elem As System.Xml.XmlElement
        Dim objNode As Xml.XmlNode = mXmlAppConfigDocument.DocumentElement.SelectSingleNode("/configuration/configSections")
        Dim xmlNode As Xml.XmlNode
        Dim sXPath As String

        sXPath = "dataConfiguration"
        xmlNode = objNode.SelectSingleNode("//section[@name='" & sXPath & "']")
        If xmlNode Is Nothing Then
            elem = mXmlAppConfigDocument.CreateElement("section")
            elem.SetAttribute("name", sXPath)
            elem.SetAttribute("type", "Microsoft.Practices.EnterpriseLibrary.Data.Configuration.DatabaseSettings, Microsoft.Practices.EnterpriseLibrary.Data, Version=3.1.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
            objNode.AppendChild(elem)
        End If


        sXPath = "enterpriselibrary.configurationSettings"
        xmlNode = objNode.SelectSingleNode("//section[@name='" & sXPath & "']")
        If xmlNode Is Nothing Then
            elem = mXmlAppConfigDocument.CreateElement("section")
            elem.SetAttribute("name", sXPath)
            elem.SetAttribute("type", "System.Configuration.IgnoreSectionHandler, System, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
            objNode.AppendChild(elem)
        End If


        objNode = mXmlAppConfigDocument.DocumentElement.SelectSingleNode("/configuration")
        sXPath = "enterpriselibrary.configurationSettings"
        xmlNode = objNode.SelectSingleNode("//dataConfiguration")
        If xmlNode Is Nothing Then
            elem = mXmlAppConfigDocument.CreateElement("dataConfiguration")
            elem.SetAttribute("defaultDatabase", "Primary")
            objNode.AppendChild(elem)
        End If

    End Sub

End Class
