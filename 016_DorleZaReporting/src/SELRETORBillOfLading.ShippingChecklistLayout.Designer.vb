Partial Public Class SELRETORBillOfLading

    Inherits DevExpress.XtraReports.UI.XtraReport

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New ReportResources(GetType(SELRETORBillOfLading))
        CType(Me.XrLabel88, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel88, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel88, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Loose debris has been removed from trailer."
        CType(Me.XrLabel88, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.0001!, 561.0836!)
        Me.XrLabel89.Multiline = True
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel89"
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel89, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00012!, 538.3755!)
        Me.XrLabel86.Multiline = True
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel86"
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel86, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 538.3752!)
        Me.XrLabel87.Multiline = True
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel87"
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 15.70837!)
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Trailer has provisions for load locking and bracing."
        CType(Me.XrLabel87, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 513.6668!)
        Me.XrLabel84.Multiline = True
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel84"
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 15.70837!)
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Air chutes and ducts are in place and free of holes."
        CType(Me.XrLabel84, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00013!, 513.6669!)
        Me.XrLabel85.Multiline = True
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel85"
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel85, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00013!, 481.4586!)
        Me.XrLabel82.Multiline = True
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel82"
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel82, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 481.4587!)
        Me.XrLabel83.Multiline = True
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel83"
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 28.20831!)
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Floor  drain  caps  are  free  of  defects  and function properly."
        CType(Me.XrLabel83, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 448.2502!)
        Me.XrLabel80.Multiline = True
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel80"
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 28.20834!)
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Doors,    ventilation    openings,    and    seals operate properly and are i" & _
    "n good condition."
        CType(Me.XrLabel80, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00013!, 448.2502!)
        Me.XrLabel81.Multiline = True
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel81"
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel81, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00015!, 414.0418!)
        Me.XrLabel78.Multiline = True
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel78"
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel78, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 414.0418!)
        Me.XrLabel79.Multiline = True
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel79"
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 28.20834!)
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Trailer  is  free  of  damage  to  walls, ceiling, and floors."
        CType(Me.XrLabel79, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00016!, 381.7501!)
        Me.XrLabel77.Multiline = True
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel77"
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(334.4825!, 23.0!)
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Condition of Trailer Prior to Loading"
        CType(Me.XrLabel77, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9028!, 438.7084!)
        Me.XrLabel75.Multiline = True
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel75"
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 15.70834!)
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Load has been physically stabilized."
        CType(Me.XrLabel75, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1703!, 438.7084!)
        Me.XrLabel76.Multiline = True
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel76"
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel76, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1703!, 414.0418!)
        Me.XrLabel73.Multiline = True
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel73"
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel73, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9028!, 414.0418!)
        Me.XrLabel74.Multiline = True
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel74"
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 15.70834!)
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Air  circulation is  not  blocked at  the  rear door."
        CType(Me.XrLabel74, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9028!, 372.3751!)
        Me.XrLabel71.Multiline = True
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel71"
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 32.37502!)
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Refrigeration unit evaporator inlet and outlet air paths have not been obscured." & _
    ""
        CType(Me.XrLabel71, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1703!, 372.3751!)
        Me.XrLabel72.Multiline = True
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel72"
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel72, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1701!, 336.0001!)
        Me.XrLabel69.Multiline = True
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel69"
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel69, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9026!, 336.0001!)
        Me.XrLabel70.Multiline = True
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel70"
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 32.37502!)
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Plastic is not  wrapped  around  unitized or palletized loads of respiring cargo" & _
    "es."
        CType(Me.XrLabel70, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9028!, 281.9168!)
        Me.XrLabel67.Multiline = True
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel67"
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6907!, 50.08328!)
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Cargo has been stacked on double-faced pallets with sufficient forklift  openings" & _
    "  on all four sides (four way pallets)."
        CType(Me.XrLabel67, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1703!, 281.9168!)
        Me.XrLabel68.Multiline = True
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel68"
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel68, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1701!, 245.5419!)
        Me.XrLabel65.Multiline = True
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel65"
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel65, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9026!, 245.5419!)
        Me.XrLabel66.Multiline = True
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel66"
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 32.37502!)
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Load  bars  and  straps have  been used  to properly secure and stabilize the load" & _
    "."
        CType(Me.XrLabel66, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9026!, 209.1667!)
        Me.XrLabel63.Multiline = True
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel63"
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 32.37502!)
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Bulkheads have been properly secured between frozen and chilled compartments."
        CType(Me.XrLabel63, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1701!, 209.1667!)
        Me.XrLabel64.Multiline = True
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel64"
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel64, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1703!, 184.5001!)
        Me.XrLabel61.Multiline = True
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel61"
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel61, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9028!, 184.5001!)
        Me.XrLabel62.Multiline = True
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel62"
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6907!, 15.70836!)
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Pallet  placements  re-enforce  the  stability  of the load."
        CType(Me.XrLabel62, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9027!, 145.3335!)
        Me.XrLabel59.Multiline = True
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel59"
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 32.37502!)
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Trailer was loaded in an expeditious manner to prevent product temperature abuse."
        CType(Me.XrLabel59, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1702!, 145.3335!)
        Me.XrLabel60.Multiline = True
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel60"
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel60, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1702!, 108.9584!)
        Me.XrLabel57.Multiline = True
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel57"
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel57, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9027!, 108.9584!)
        Me.XrLabel58.Multiline = True
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel58"
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 32.37502!)
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Proper  and  unobstructed  airflow  around  the pallets in the trailer is maintai" & _
    "ned."
        CType(Me.XrLabel58, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(437.9027!, 72.58337!)
        Me.XrLabel55.Multiline = True
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel55"
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(314.6908!, 32.37502!)
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Room  for  air  circulation is provided  under, around,and through the load."
        CType(Me.XrLabel55, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1703!, 72.58337!)
        Me.XrLabel56.Multiline = True
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel56"
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel56, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73261!, 290.7501!)
        Me.XrLabel53.Multiline = True
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel53"
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 60.50003!)
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = resources.GetString("XrLabel53.Text")
        CType(Me.XrLabel53, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.0001!, 290.7501!)
        Me.XrLabel54.Multiline = True
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel54"
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel54, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00013!, 199.1667!)
        Me.XrLabel51.Multiline = True
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel51"
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel51, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 199.1667!)
        Me.XrLabel52.Multiline = True
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel52"
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 87.58334!)
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = resources.GetString("XrLabel52.Text")
        CType(Me.XrLabel52, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 161.7917!)
        Me.XrLabel49.Multiline = True
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel49"
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 32.37502!)
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Vehicle  is  maintained  pursuant  to  a  regular maintenance program."
        CType(Me.XrLabel49, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00013!, 161.7917!)
        Me.XrLabel50.Multiline = True
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel50"
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel50, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00015!, 123.4168!)
        Me.XrLabel47.Multiline = True
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel47"
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel47, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73262!, 123.4168!)
        Me.XrLabel48.Multiline = True
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel48"
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 32.37501!)
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Solid  return  air  bulkhead  is  installed  in  the front of the trailer."
        CType(Me.XrLabel48, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(25.73266!, 72.58337!)
        Me.XrLabel46.Multiline = True
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel46"
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 2, 0, 0, 100.0!)
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(318.75!, 43.83335!)
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Trailer design meets Harbor Fresh Growers Shipping  Requirements  minimum  st" & _
    "andards (see Harbor Fresh Growers Shipping Requirements, ""Truck Design"")."
        CType(Me.XrLabel46, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top) _
            Or DevExpress.XtraPrinting.BorderSide.Bottom) _
            Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00016!, 72.58337!)
        Me.XrLabel45.Multiline = True
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel45"
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(15.73248!, 15.70835!)
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).StylePriority.UseBorders = False
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel45, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(422.1703!, 38.12497!)
        Me.XrLabel44.Multiline = True
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel44"
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(330.4233!, 23.0!)
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Loading"
        CType(Me.XrLabel44, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(10.00016!, 38.12497!)
        Me.XrLabel41.Multiline = True
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel41"
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(334.4825!, 23.0!)
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Design and Maintenance of Truck and Trailer"
        CType(Me.XrLabel41, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(9.999973!, 0.0!)
        Me.XrLabel38.Multiline = True
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel38"
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(756.9999!, 23.0!)
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Harbor Fresh Growers Shipping Requirements Checklist"
        CType(Me.XrLabel38, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        CType(Me.XrLabel26, DevExpress.XtraReports.UI.XRControl).Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XrLabel26, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(11.05947!, 9.999973!)
        Me.XrLabel26.Multiline = True
        CType(Me.XrLabel26, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel26"
        CType(Me.XrLabel26, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel26, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(233.9528!, 146.7917!)
        CType(Me.XrLabel26, DevExpress.XtraReports.UI.XRControl).StylePriority.UseFont = False
        CType(Me.XrLabel26, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = resources.GetString("XrLabel26.Text")
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(245.0123!, 22.49997!)
        Me.XrLabel27.Multiline = True
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel27"
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 2, 0, 0, 100.0!)
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(67.91951!, 23.0!)
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRControl).StylePriority.UsePadding = False
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRControl).StylePriority.UseTextAlignment = False
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRFieldEmbeddableControl).Text = "Shipper:"
        CType(Me.XrLabel27, DevExpress.XtraReports.UI.XRControl).TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
        Me.XrLine3.LineStyle = System.Drawing.Drawing2D.DashStyle.Dot
        CType(Me.XrLine3, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(312.9317!, 32.91664!)
        CType(Me.XrLine3, DevExpress.XtraReports.UI.XRControl).Name = "XrLine3"
        CType(Me.XrLine3, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(144.1952!, 12.58335!)
        CType(Me.XrLine4, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(469.9605!, 32.91664!)
        CType(Me.XrLine4, DevExpress.XtraReports.UI.XRControl).Name = "XrLine4"
        CType(Me.XrLine4, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(106.4913!, 12.58335!)
        CType(Me.XrLabel28, DevExpress.XtraReports.UI.XRControl).LocationFloat = New DevExpress.Utils.PointFloat(576.4517!, 22.49997!)
        Me.XrLabel28.Multiline = True
        CType(Me.XrLabel28, DevExpress.XtraReports.UI.XRControl).Name = "XrLabel28"
        CType(Me.XrLabel28, DevExpress.XtraReports.UI.XRControl).Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        CType(Me.XrLabel28, DevExpress.XtraReports.UI.XRControl).SizeF = New System.Drawing.SizeF(27.55225!, 23.0!)
    End Sub

End Class
