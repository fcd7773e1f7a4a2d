Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class UIHelper

    Public Class XtraEditors


#Region "DevExpress Text Editors"

#Region "DateTime"

        ''' <summary>Formats the string and sets a DevExpress FormatInfo Object.</summary>
        ''' <param name="idx">Format string index.</param>
        ''' <remarks>Format string can not have a year of more than 4 characters (eg yyyyy)</remarks>
        Public Shared Sub DisplayFormatAsDateTime(ByVal fmtInfo As DevExpress.Utils.FormatInfo, ByVal idx As Constants.DateAndTimeFormatStringIndex)
            ' WARNING When used directly on a gridcontrol devexpress freaks out when Day and Month and Hour are the same 
            ' Ie if 04/04/2008 is converted to dd/MM/yyyy by gridcontrol it shows BLANK
            With fmtInfo
                ' Both formats give a day name, two-digit day, month abbreviation and two-digit
                ' year, then two spaces and a 12-hour time with AM/PM. Day and month names follow
                ' the current culture. Any other index throws InvalidEnumArgumentException.
                .FormatType = DevExpress.Utils.FormatType.DateTime
                Select Case idx
                    Case Constants.DateAndTimeFormatStringIndex.dateAndHrMin
                        .FormatString = "ddd dd MMM yy  hh:mm tt"
                    Case Constants.DateAndTimeFormatStringIndex.dateHrMinSec
                        .FormatString = "ddd dd MMM yy  hh:mm:ss tt"
                    Case Else
                        Throw New System.ComponentModel.InvalidEnumArgumentException
                End Select

            End With

        End Sub
#End Region
#End Region

    End Class
End Class
