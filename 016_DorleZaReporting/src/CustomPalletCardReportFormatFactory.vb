Imports System.IO
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces

''' <summary>
''' Provides static methods for retrieving layouts and reports associated with the various
''' custom pallet card report formats.
''' </summary>
Public Class CustomPalletCardReportFormatFactory

#Region " Public Static Methods "

    ''' <summary>
    ''' Retrieve the layout for the custom pallet card report format
    ''' corresponding to the given ID. This layout is returned as a
    ''' base-64 encoded string. The custom pallet card report formats
    ''' are newer than the other types, hence why their layout is in
    ''' base-64, whereas the others are in-built report files.
    ''' </summary>
    ''' <param name="customPalletCardReportFormatId">
    ''' An integer value that aligns with the enumeration from
    ''' BusinessObjects.CustomPalletCardReportFormat.  
    ''' </param>
    Public Shared Function GetCustomPalletCardReportFormatLayout(customPalletCardReportFormatId As Integer) As String

        Dim CustomPalletCardFormatLayout As String

        ' Any integer converts to the enumeration. A value with no matching member is not
        ' rejected here; it reaches Case Else and throws.
        Dim formatIndex As BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex = customPalletCardReportFormatId

        Select Case formatIndex

            Case BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.TalveVik

                ' The parameterless constructors are used because only the layout is serialized,
                ' and no system arguments or card format are needed for that.
                CustomPalletCardFormatLayout = LayoutAsBase64(New TalveVikPalletCard)

            ' Both overflow variants share one layout. The overflow flag only changes how
            ' GetCustomPalletCardReport constructs the report.
            Case BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.SelriVelOverflowAllowed, BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.SelriVelOverflowNotAllowed

                CustomPalletCardFormatLayout = LayoutAsBase64(New SelriVelPalletCard)

            Case BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.DisplayWithPacks

                CustomPalletCardFormatLayout = LayoutAsBase64(New FullWithPacksPalletCard)

            Case Else

                Throw New ApplicationException("Custom pallet card format not supported. Please set a valid custom pallet card report format.")

        End Select

        ' Every branch that does not throw assigns the layout, so it is always set when this
        ' line is reached.
        Return CustomPalletCardFormatLayout
    End Function

    ''' <summary>
    ''' Based on the given customPalletCardReportFormatId integer value, determine the index in 
    ''' the BusinessObjects.CustomPalletCardReportFormat and produce the coressponding report object.
    ''' </summary> 
    ''' <param name="sysArgs">The main entry point for the system, which provides access to other areas of the system.</param>
    ''' <param name="cardFormat">Specifies the definition of the current pallet card.</param> 
    Public Shared Function GetCustomPalletCardReport(sysArgs As ISystemArguments, cardFormat As BusinessObjects.PalletCardFormat) As XtraReport

        ' An unknown ID throws rather than returning Nothing, so callers always get a report
        ' or an exception.
        Select Case CType(cardFormat.CustomPalletCardReportFormatId, BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex)

            Case BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.TalveVik
                Return New TalveVikPalletCard(sysArgs, cardFormat)

            Case BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.SelriVelOverflowNotAllowed
                ' The third argument says whether overflow is allowed for this Talva Vio
                ' format.
                Return New SelriVelPalletCard(sysArgs, cardFormat, False)

            Case BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.SelriVelOverflowAllowed
                Return New SelriVelPalletCard(sysArgs, cardFormat, True)

            Case BusinessObjects.CustomPalletCardReportFormat.CustomPalletCardReportFormatIndex.DisplayWithPacks
                Return New FullWithPacksPalletCard(sysArgs)

            Case Else
                Throw New ApplicationException("Custom pallet card format not supported. Please set a valid custom pallet card report format.")

        End Select

    End Function

#End Region

    ''' <summary>
    ''' Saves the report's layout and returns it base-64 encoded. The report is disposed once its
    ''' layout is saved.
    ''' </summary>
    Private Shared Function LayoutAsBase64(rep As XtraReport) As String
        Using ms As New MemoryStream
            Using rep
                rep.SaveLayout(ms)
            End Using
            ' ToArray copies the whole stream whatever its position, so the stream does not need
            ' rewinding after SaveLayout.
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

End Class
