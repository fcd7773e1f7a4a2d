Namespace CommandLine
Public Class CommandLineParser
    ''' <summary>
    ''' This the default argument prefix to signal that the argument is a command
    ''' and should be converted to an option/value pair. Some prefer to use - or --
    ''' and this can be switched by setting the argument
    ''' </summary>
    Const DEFAULT_ARG_PREFIX As String = "/"

    ''' <summary>
    ''' Shared by all callers; only Parse clears it, while the other public methods only set it.
    ''' </summary>
    Public Shared Property HasErrors As Boolean
    Public Shared Property ErrorMessage As String

    Public Shared Property CommandArgPrefix As String = DEFAULT_ARG_PREFIX

    Private Shared Sub SetError(ByVal ex As Exception)
        CommandLineParser.HasErrors = True
        CommandLineParser.ErrorMessage = ex.Message
    End Sub

    Private Shared Sub ResetError()
        CommandLineParser.HasErrors = False
        CommandLineParser.ErrorMessage = String.Empty
    End Sub

    ''' <summary>
    ''' Parses the command line into options passed in
    ''' </summary>
    ''' <param name="options">Option structure that is used to pass in option settings. Use the CommandLineOptionAttribute to specify shortcode and help text for each class property.
    '''  This attribute is optional for properties, except strings, without it strings that are not specified with the short or long code will not be used. 
    '''  All boolean properties only need to be present the set a value to True. </param>
    ''' <param name="args">String array of command line parameters</param>
    ''' <remarks>
    '''  Command line is;
    ''' 
    '''   PROG.EXE {OPTIONS} 
    ''' 
    ''' Where the options are similar too;
    ''' 
    ''' 	/Option "Value"      - sets a string value
    ''' 	/Option 1        - sets and integer value
    ''' 	/BoolOption        - sets boolean field true if the option is found in the command line arguments
    ''' 	/OptionList "Value1,Value2,Value3"  - set a collection property to a list of string values. There's no comma escaping so avoid commas.
    ''' 
    ''' The shortcode and long code are interchangeable. The long code comes from the property name in
    ''' the Options/Configuration object instance being passed in or a decorated property of the options/configuration object with a CommandLineOption Attribute. 
    ''' </remarks>
    Public Shared Sub Parse(ByVal options As Object, ByVal args() As String)
        Dim arguments As New Dictionary(Of String, Object)
        CommandLineParser.ResetError()
        Try
            ' CommandLineArgsToDictionary catches its own errors, so it returns whatever was read
            ' before a failure.
            arguments = CommandLineParser.CommandLineArgsToDictionary(args)
        Catch ex As Exception
            CommandLineParser.SetError(ex)
        End Try
        ' Runs even when an error was recorded, so options read before the failure are still
        ' applied.
        CommandLineParser.SetProperties(arguments, options)
    End Sub

    ''' <summary>
    ''' Parses the command line into a Key Value dictionary collection.
    ''' Use this more raw version of parsing to map to anything you want
    ''' </summary>
    ''' <param name="args">String array of command line parameters</param>
    ''' <returns>Dictionary of Options as the key and the value</returns>
    ''' <remarks>See the Parse command for detailed explanation of the intent and syntax </remarks>
    Public Shared Function CommandLineArgsToDictionary(ByVal args() As String) As Dictionary(Of String, Object)
        ' Default comparer, so keys are case-sensitive; a repeated option makes Add throw, which
        ' stops parsing but keeps the earlier keys.
        Dim arguments As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        If args Is Nothing OrElse args.Length = 0 Then
            Return arguments
        End If
        Try
            ' When the first argument lacks the prefix, the error is recorded and an empty
            ' dictionary comes back.
            If Not args(0).StartsWith(CommandArgPrefix) Then
                Throw New ApplicationException("Incorrect formatting used, please use " & CommandArgPrefix & " pefix for options")
            Else
                ' Step 2 takes an option and its value together; a flag sets i back by one so the
                ' loop moves on by only one. Example: /a x /b /c gives a="x" at i=0, b=True at
                ' i=2, c=True at i=3, then ends.
                For i As Int32 = 0 To args.Count - 1 Step 2
                    If i <> args.Count - 1 Then
                        ' If there is not current option set then add it to the next position argument
                        If (args(i).StartsWith(CommandArgPrefix) And Not args(i + 1).StartsWith(CommandArgPrefix)) Then
                            ' Keys drop only the first character of the argument.
                            arguments.Add(args(i).Substring(1), args(i + 1))
                        ElseIf (args(i).StartsWith(CommandArgPrefix) And args(i + 1).StartsWith(CommandArgPrefix)) Then
                            ' If two option commands in a row then we have a boolean value
                            arguments.Add(args(i).Substring(1), True)
                            ' Undoes half of the Step 2, because a flag takes no value argument.
                            i = i - 1
                        End If
                    Else
                        ' A final argument with nothing after it becomes a True flag.
                        arguments.Add(args(i).Substring(1), True)
                        i = i - 1
                    End If


                Next

            End If
        Catch ex As Exception
            CommandLineParser.SetError(ex)
        End Try
        Return arguments
    End Function

    ''' <summary>
    ''' Returns the help text for an options instance
    ''' </summary>
    ''' <param name="options">Options or configuration object</param>
    ''' <returns>Help text string</returns>
    Public Shared Function GetHelpText(ByVal options As Object) As String
        If options Is Nothing Then
            Return String.Empty
        Else

            Return GetHelpText(options.GetType)
        End If
    End Function

    ''' <summary>
    ''' Returns the help text for the passed in type of options class
    ''' </summary>
    ''' <param name="optionType">Option class type</param>
    ''' <returns>Help text string</returns>
    Public Shared Function GetHelpText(ByVal optionType As Type) As String
        Dim help As New System.Text.StringBuilder
        help.AppendLine("Command Line Options:")
        help.AppendLine()
        Try

            For Each pi As Reflection.PropertyInfo In optionType.GetProperties()
                ' Only writable properties carrying a CommandLineOptionAttribute appear; others
                ' leave optionHelp empty and are skipped.
                If pi.CanWrite Then
                    Dim optionHelp As String = String.Empty
                    For Each attrib As Object In pi.GetCustomAttributes(True)
                        Dim attribute As CommandLineOptionAttribute = TryCast(attrib, CommandLineOptionAttribute)
                        If attribute IsNot Nothing Then
                            ' With ShortCode "o" on property Output the line reads "/o /Output :
                            ' text"; when the short code equals the name it is listed once.
                            If attribute.ShortCode = pi.Name Then
                                optionHelp = CommandArgPrefix & pi.Name & " : " & attribute.Description
                                Exit For
                            Else
                                optionHelp = CommandArgPrefix & attribute.ShortCode & " " & CommandArgPrefix & pi.Name & " : " & attribute.Description
                                Exit For
                            End If
                        End If
                    Next
                    If Not String.IsNullOrEmpty(optionHelp) Then
                        help.AppendLine(optionHelp)
                    End If
                End If
            Next
        Catch ex As Exception
            ' A Nothing type or a reflection failure is recorded, and only the header is returned.
            CommandLineParser.SetError(ex)
        End Try
        Return help.ToString
    End Function


    Private Shared Sub SetProperties(ByVal propertyDictionary As Dictionary(Of String, Object), ByVal options As Object)
        ' Nothing to apply, so options stays as it was.
        If propertyDictionary Is Nothing OrElse propertyDictionary.Count = 0 Then
            Return
        End If
        ' options must not be Nothing here; this call sits outside the Try, so it would throw to
        ' the caller.
        Dim pi() As Reflection.PropertyInfo = options.GetType.GetProperties()
        Try
            For Each p As Reflection.PropertyInfo In pi
                Dim attrib As Object
                Dim attributeList = p.GetCustomAttributes(True)
                Dim value As Object
                If p.CanWrite AndAlso attributeList IsNot Nothing AndAlso attributeList.Count <> 0 Then
                    ' Only the first custom attribute is checked; a property whose
                    ' CommandLineOptionAttribute is not first is ignored.
                    attrib = attributeList(0)
                    Dim attribute As CommandLineOptionAttribute = TryCast(attrib, CommandLineOptionAttribute)
                    If attribute IsNot Nothing Then
                        value = Nothing
                        ' The property name wins over the short code when both are present.
                        If propertyDictionary.ContainsKey(p.Name) Then
                            value = propertyDictionary.Item(p.Name)
                        Else
                            If propertyDictionary.ContainsKey(attribute.ShortCode) Then
                                value = propertyDictionary.Item(attribute.ShortCode)
                            Else
                                Continue For
                            End If
                        End If

                        If p.PropertyType Is GetType(Boolean) Then
                            ' Presence alone sets True; any value given, even "false", is ignored.
                            p.SetValue(options, True, Nothing)
                        ElseIf p.PropertyType Is GetType(String) Then
                            p.SetValue(options, value, Nothing)
                        ElseIf p.PropertyType Is GetType(Integer) Then
                            ' A value that does not convert throws here or in the two branches
                            ' below, which stops the loop and leaves later properties unchanged.
                            ' Properties of types other than these five are never set.
                            p.SetValue(options, CInt(value), Nothing)
                        ElseIf p.PropertyType Is GetType(Double) Then
                            p.SetValue(options, CDbl(value), Nothing)
                        ElseIf p.PropertyType Is GetType(Decimal) Then
                            p.SetValue(options, CDec(value), Nothing)

                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            CommandLineParser.SetError(ex)
        End Try
    End Sub

End Class

''' <summary>
''' Attribute for connecting help text and shortcodes to specific properties of
''' an Options class for each command
''' </summary>
''' <remarks>Decorate each property that you want to use the command line parser with. Any of the string properties
'''         without a decoration will be ignored for the command line. Boolean properties still need to be decorated to function with short code and help text </remarks>
<System.AttributeUsage(AttributeTargets.Property)>
Public Class CommandLineOptionAttribute
    Inherits Attribute

    ''' <summary>
    ''' Gets or sets the short code or keyword for the command line parameter
    ''' </summary>
    ''' <value>
    ''' A short string that is used on the command line as a keyword
    ''' </value>
    Public Property ShortCode As String

    ''' <summary>
    ''' Gets or sets the help description associated with the command line option
    ''' </summary>
    ''' <value>
    ''' The help text for the option
    ''' </value>
    ''' <remarks>
    ''' This should be a short text string that describes the option usage
    ''' and expected values
    ''' </remarks>
    Public Property Description As String

    Public Sub New(ByVal shortCode As String, ByVal description As String)
        Me.ShortCode = shortCode
        Me.Description = description
    End Sub
End Class
End Namespace
