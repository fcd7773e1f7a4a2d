' Models mail messages as three tables joined by nested relations, so in xml each Message element
' contains an attachments element, which in turn contains attachment elements. The parent tables
' get auto-increment integer ids that are hidden from the xml. The relations use these ids to link
' rows, and ReadXml fills them in while it nests elements. Row classes give read-only typed access
' to the columns and walk down the hierarchy through GetChildRows, using the same relation names
' as the constructor.
Imports System.Data

''' <summary>
''' Typed DataSet of mail messages in xml (EmailBacklog.CreateFromMailMessage): the messages, their
''' attachments elements and the attachment paths within them.
''' </summary>
<Serializable()> Partial Public Class Messages
    Inherits DataSet

    ''' <summary>
    ''' These are the same table instances that the constructor adds to Tables.
    ''' </summary>
    Public ReadOnly Property Message As MessageDataTable
    Public ReadOnly Property attachments As attachmentsDataTable
    Public ReadOnly Property attachment As attachmentDataTable

    Public Sub New()
        ' "Messages" is the DataSet name and becomes the xml root element.
        MyBase.New("Messages")
        _Message = New MessageDataTable
        _attachments = New attachmentsDataTable
        _attachment = New attachmentDataTable
        Tables.AddRange({Message, attachments, attachment})
        ' Nested = True places each child element inside its parent element in the xml. The
        ' relation name must match the string that MessageRow.GetattachmentsRows passes to
        ' GetChildRows.
        Relations.Add("Message_attachments", Message.Columns("Message_Id"), attachments.Columns("Message_Id")).Nested = True
        ' This is the second level of nesting, and its name matches the one used in
        ' attachmentsRow.GetattachmentRows.
        Relations.Add("attachments_attachment", attachments.Columns("attachments_Id"), attachment.Columns("attachments_Id")).Nested = True
    End Sub

#Region "Tables"
    Public Class MessageDataTable
        Inherits TypedTableBase(Of MessageRow)
        Public Sub New()
            ' isHtml is kept as a string, not a Boolean. Message_Id is the key that the first
            ' relation links on.
            TypedDataSetSupport.AddColumns(Me, "Message", "Subject", GetType(String), "Body", GetType(String), "isHtml", GetType(String),
                "FromAddress", GetType(String), "Address_To", GetType(String), "Address_CC", GetType(String), "Address_BCC", GetType(String),
                "Message_Id", GetType(Integer))
            With Columns("Message_Id")
                ' Auto-increment gives each new message row its own id. Hidden keeps the id out of
                ' the xml while still letting the relation use it to link children.
                .AutoIncrement = True
                .ColumnMapping = MappingType.Hidden
            End With
        End Sub
        ''' <summary>
        ''' Only the CC and BCC columns get accessor properties; other columns are reached by name.
        ''' </summary>
        Public ReadOnly Property Address_CCColumn As DataColumn
            Get
                Return Columns("Address_CC")
            End Get
        End Property
        Public ReadOnly Property Address_BCCColumn As DataColumn
            Get
                Return Columns("Address_BCC")
            End Get
        End Property
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New MessageRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(MessageRow)
        End Function
    End Class

    Public Class attachmentsDataTable
        Inherits TypedTableBase(Of attachmentsRow)
        Public Sub New()
            TypedDataSetSupport.AddColumns(Me, "attachments", "attachments_Text", GetType(String), "attachments_Id", GetType(Integer), "Message_Id", GetType(Integer))
            With Columns("attachments_Text")
                ' SimpleContent writes this column as the text of the attachments element itself
                ' rather than as a child element.
                .ColumnMapping = MappingType.SimpleContent
            End With
            With Columns("attachments_Id")
                .AutoIncrement = True
                .ColumnMapping = MappingType.Hidden
            End With
            ' The parent id is hidden because nesting already expresses which message an
            ' attachments element belongs to.
            Columns("Message_Id").ColumnMapping = MappingType.Hidden
        End Sub
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New attachmentsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(attachmentsRow)
        End Function
    End Class

    Public Class attachmentDataTable
        Inherits TypedTableBase(Of attachmentRow)
        Public Sub New()
            TypedDataSetSupport.AddColumns(Me, "attachment", "attachment_Text", GetType(String), "attachments_Id", GetType(Integer))
            ' Each attachment element's own text is this column's value, and its parent link comes
            ' only from the hidden attachments_Id.
            Columns("attachment_Text").ColumnMapping = MappingType.SimpleContent
            Columns("attachments_Id").ColumnMapping = MappingType.Hidden
        End Sub
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New attachmentRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(attachmentRow)
        End Function
    End Class
#End Region

#Region "Rows"
    Public Class MessageRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' All properties are read-only. Values are filled by ReadXml or through the base DataRow
        ''' indexer, and a DBNull column reads as Nothing.
        ''' </summary>
        Public ReadOnly Property Subject As String
            Get
                Return TypedDataSetSupport.Nz(Me("Subject"))
            End Get
        End Property
        Public ReadOnly Property Body As String
            Get
                Return TypedDataSetSupport.Nz(Me("Body"))
            End Get
        End Property
        Public ReadOnly Property isHtml As String
            Get
                Return TypedDataSetSupport.Nz(Me("isHtml"))
            End Get
        End Property
        Public ReadOnly Property FromAddress As String
            Get
                Return TypedDataSetSupport.Nz(Me("FromAddress"))
            End Get
        End Property
        Public ReadOnly Property Address_To As String
            Get
                Return TypedDataSetSupport.Nz(Me("Address_To"))
            End Get
        End Property
        Public ReadOnly Property Address_CC As String
            Get
                Return TypedDataSetSupport.Nz(Me("Address_CC"))
            End Get
        End Property
        Public ReadOnly Property Address_BCC As String
            Get
                Return TypedDataSetSupport.Nz(Me("Address_BCC"))
            End Get
        End Property
        ''' <summary>
        ''' This returns the attachments rows whose Message_Id equals this row's id, or an empty
        ''' array when there are none. The cast holds because the table builds only attachmentsRow
        ''' instances.
        ''' </summary>
        Public Function GetattachmentsRows() As attachmentsRow()
            Return GetChildRows("Message_attachments").Cast(Of attachmentsRow).ToArray
        End Function
    End Class

    Public Class attachmentsRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        ''' <summary>
        ''' This follows the nested relation one level down and yields the attachment rows that
        ''' share this row's attachments_Id.
        ''' </summary>
        Public Function GetattachmentRows() As attachmentRow()
            Return GetChildRows("attachments_attachment").Cast(Of attachmentRow).ToArray
        End Function
    End Class

    Public Class attachmentRow
        Inherits DataRow
        Friend Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
        Public ReadOnly Property attachment_Text As String
            Get
                Return TypedDataSetSupport.Nz(Me("attachment_Text"))
            End Get
        End Property
    End Class
#End Region
End Class
