Partial Class SELRETORBillOfLading
    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the DevExpress Report Designer
    'It can be modified using the DevExpress Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New ReportResources(GetType(SELRETORBillOfLading))
        '
        'XrLabel187
        '
        Me.XrLabel187.Text = "•"
        Me.XrLabel187.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel188
        '
        Me.XrLabel188.LocationFloat = New DevExpress.Utils.PointFloat(25.73204!, 238.3354!)
        Me.XrLabel188.Multiline = True
        Me.XrLabel188.Name = "XrLabel188"
        Me.XrLabel188.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel188.SizeF = New System.Drawing.SizeF(318.75!, 34.46!)
        Me.XrLabel188.StylePriority.UsePadding = False
        Me.XrLabel188.StylePriority.UseTextAlignment = False
        Me.XrLabel188.Text = "Proper  and  unobstructed  airflow  around  the  pallets  in  the  trailer must be" &
    " maintained."
        Me.XrLabel188.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel184
        '
        Me.XrLabel184.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel184.LocationFloat = New DevExpress.Utils.PointFloat(9.999784!, 181.0417!)
        Me.XrLabel184.Multiline = True
        Me.XrLabel184.Name = "XrLabel184"
        Me.XrLabel184.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel184.SizeF = New System.Drawing.SizeF(334.4825!, 18.83335!)
        Me.XrLabel184.StylePriority.UseFont = False
        Me.XrLabel184.StylePriority.UsePadding = False
        Me.XrLabel184.StylePriority.UseTextAlignment = False
        Me.XrLabel184.Text = "The following practices must be followed during loading:"
        Me.XrLabel184.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel185
        '
        Me.XrLabel185.LocationFloat = New DevExpress.Utils.PointFloat(25.7321!, 201.8753!)
        Me.XrLabel185.Multiline = True
        Me.XrLabel185.Name = "XrLabel185"
        Me.XrLabel185.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel185.SizeF = New System.Drawing.SizeF(318.75!, 34.46!)
        Me.XrLabel185.StylePriority.UsePadding = False
        Me.XrLabel185.StylePriority.UseTextAlignment = False
        Me.XrLabel185.Text = "Verify the product being loaded  is   within   the   appropriate temperature limit" &
    "s for the product type."
        Me.XrLabel185.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel186
        '
        Me.XrLabel186.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrLabel186.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel186.LocationFloat = New DevExpress.Utils.PointFloat(9.999625!, 200.1474!)
        Me.XrLabel186.Multiline = True
        Me.XrLabel186.Name = "XrLabel186"
        Me.XrLabel186.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 2, 100.0!)
        Me.XrLabel186.SizeF = New System.Drawing.SizeF(15.73248!, 36.45998!)
        Me.XrLabel186.StylePriority.UseBorders = False
        Me.XrLabel186.StylePriority.UseFont = False
        Me.XrLabel186.StylePriority.UsePadding = False
        Me.XrLabel186.StylePriority.UseTextAlignment = False
        Me.XrLabel186.Text = "•"
        Me.XrLabel186.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel183
        '
        Me.XrLabel183.LocationFloat = New DevExpress.Utils.PointFloat(10.5299!, 86.66662!)
        Me.XrLabel183.Multiline = True
        Me.XrLabel183.Name = "XrLabel183"
        Me.XrLabel183.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel183.SizeF = New System.Drawing.SizeF(334.4825!, 94.37504!)
        Me.XrLabel183.StylePriority.UsePadding = False
        Me.XrLabel183.StylePriority.UseTextAlignment = False
        Me.XrLabel183.Text = resources.GetString("XrLabel183.Text")
        Me.XrLabel183.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel179
        '
        Me.XrLabel179.Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel179.LocationFloat = New DevExpress.Utils.PointFloat(422.1713!, 0!)
        Me.XrLabel179.Multiline = True
        Me.XrLabel179.Name = "XrLabel179"
        Me.XrLabel179.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel179.SizeF = New System.Drawing.SizeF(334.4825!, 23.0!)
        Me.XrLabel179.StylePriority.UseFont = False
        Me.XrLabel179.StylePriority.UseTextAlignment = False
        Me.XrLabel179.Text = "In-Transit Requirements"
        Me.XrLabel179.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'XrLabel180
        '
        Me.XrLabel180.LocationFloat = New DevExpress.Utils.PointFloat(422.1713!, 23.00008!)
        Me.XrLabel180.Multiline = True
        Me.XrLabel180.Name = "XrLabel180"
        Me.XrLabel180.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel180.SizeF = New System.Drawing.SizeF(334.4825!, 88.45831!)
        Me.XrLabel180.StylePriority.UsePadding = False
        Me.XrLabel180.StylePriority.UseTextAlignment = False
        Me.XrLabel180.Text = resources.GetString("XrLabel180.Text")
        Me.XrLabel180.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel182
        '
        Me.XrLabel182.LocationFloat = New DevExpress.Utils.PointFloat(10.52987!, 23.00008!)
        Me.XrLabel182.Multiline = True
        Me.XrLabel182.Name = "XrLabel182"
        Me.XrLabel182.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel182.SizeF = New System.Drawing.SizeF(334.4825!, 63.6666!)
        Me.XrLabel182.StylePriority.UsePadding = False
        Me.XrLabel182.StylePriority.UseTextAlignment = False
        Me.XrLabel182.Text = "Shipping containers must be kept off shallow  floors and away from flat sidewalls" &
    " by using pallets, racks, and dunnage. Room for air circulation must be provided" &
    " under, around,and through the load."
        Me.XrLabel182.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrLabel181
        '
        Me.XrLabel181.Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel181.LocationFloat = New DevExpress.Utils.PointFloat(10.5299!, 0!)
        Me.XrLabel181.Multiline = True
        Me.XrLabel181.Name = "XrLabel181"
        Me.XrLabel181.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel181.SizeF = New System.Drawing.SizeF(334.4825!, 23.0!)
        Me.XrLabel181.StylePriority.UseFont = False
        Me.XrLabel181.StylePriority.UseTextAlignment = False
        Me.XrLabel181.Text = "Loading Procedures"
        Me.XrLabel181.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        '
        'Vw_DeliveryDocketTableAdapter
        '
        Me.Vw_DeliveryDocketTableAdapter.ClearBeforeFill = True
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable4, Me.XrLine1, Me.XrTable3})
        Me.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("DespatchID", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.GroupHeader2.HeightF = 84.85666!
        Me.GroupHeader2.Level = 1
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'GroupFooter6
        '
        Me.GroupFooter6.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel233, Me.XrLabel234, Me.XrLabel229, Me.XrLabel230, Me.XrLabel231, Me.XrLabel232, Me.XrLabel222, Me.XrLabel223, Me.XrLabel224, Me.XrLabel225, Me.XrLabel226, Me.XrLabel227, Me.XrLabel228, Me.XrLabel221, Me.XrLabel219, Me.XrLabel220, Me.XrLabel217, Me.XrLabel218, Me.XrLabel215, Me.XrLabel216, Me.XrLabel214, Me.XrLabel213, Me.XrLabel211, Me.XrLabel212, Me.XrLabel209, Me.XrLabel210, Me.XrLabel207, Me.XrLabel208, Me.XrLabel205, Me.XrLabel206, Me.XrLabel203, Me.XrLabel204, Me.XrLabel201, Me.XrLabel202, Me.XrLabel199, Me.XrLabel200, Me.XrLabel197, Me.XrLabel198, Me.XrLabel195, Me.XrLabel196, Me.XrLabel193, Me.XrLabel194, Me.XrLabel191, Me.XrLabel192, Me.XrLabel189, Me.XrLabel190, Me.XrLabel187, Me.XrLabel188, Me.XrLabel184, Me.XrLabel185, Me.XrLabel186, Me.XrLabel183, Me.XrLabel179, Me.XrLabel180, Me.XrLabel181, Me.XrLabel182})
        Me.GroupFooter6.HeightF = 977.4411!
        Me.GroupFooter6.Level = 5
        Me.GroupFooter6.Name = "GroupFooter6"
        '
        'DeliveryDocketDataSource1
        '
        Me.DeliveryDocketDataSource1.DataSetName = "DeliveryDocketDataSource"
        Me.DeliveryDocketDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'BillOfLadingDataSource1
        '
        Me.BillOfLadingDataSource1.DataSetName = "BillOfLadingDataSource"
        Me.BillOfLadingDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_SELRETORBillOfLadingTableAdapter
        '
        Me.Vw_SELRETORBillOfLadingTableAdapter.ClearBeforeFill = True
        '
        'SELRETORBillOfLading
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail, Me.ReportHeader, Me.GroupHeader1, Me.GroupFooter1, Me.GroupFooter2, Me.GroupFooter3, Me.GroupFooter4, Me.GroupFooter5, Me.GroupHeader2, Me.GroupFooter6})
        Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.BillOfLadingDataSource1})
        Me.DataAdapter = Me.Vw_SELRETORBillOfLadingTableAdapter
        Me.DataMember = "vw_SELRETORBillOfLading"
        Me.DataSource = Me.BillOfLadingDataSource1
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margins = New System.Drawing.Printing.Margins(25, 25, 20, 24)
        Me.PageHeight = 1169
        Me.PageWidth = 827
        Me.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.Version = "20.2"
        CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DeliveryDocketDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BillOfLadingDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
