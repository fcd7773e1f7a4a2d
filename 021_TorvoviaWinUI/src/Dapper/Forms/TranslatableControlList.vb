' Provides a list form that hosts ListControl1 for translatable controls and hands the chosen
' record back to its caller. The constructor requires system arguments and initialises the list
' control with them. OpenForm registers the form in Application.Forms, picks up the shared
' object-events channel and shows the form. When OK is pressed in select mode, the selected key
' value is broadcast under a caller-supplied message id. Closing first offers to save pending
' changes, and after the form has closed it is taken back out of Application.Forms.
Imports System.DirectoryServices.AccountManagement
Imports System.DirectoryServices
Imports Torvovia.Core
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Core.DapperBusinessObjects
Imports TranslatableControl = Torvovia.Core.DapperBusinessObjects.TranslatableControl
Imports Torvovia.WinUI.Dapper.Controls
Imports Torvovia.Interfaces
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls

Namespace Dapper.Forms
    Public Class TranslatableControlList
        Inherits BaseForms.BaseListForm

        ''' <summary>
        ''' Message id under which OK broadcasts the selected key value; zero means nothing is sent.
        ''' </summary>
        Private mSelectMessageID As Long
        Public Sub New()
            ' The parameterless constructor falls back to the shared
            ' BaseBusinessClass.SysArgsCommon.
            Me.New(BaseBusinessClass.SysArgsCommon)
        End Sub

        Public Sub New(ByVal sysArgs As ISystemArguments)
            InitializeComponent()
            ' The check runs before ListControl1.Init, so the list control is never initialised
            ' with Nothing.
            If sysArgs Is Nothing Then
                Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
            End If
            mSysArgs = sysArgs
            Me.ListControl1.Init(mSysArgs)
        End Sub

        Private Sub TranslatableControlList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
            ' This undoes the Application.Forms.Add in OpenForm, so the closed form no longer
            ' stays registered there.
            Me.ListControl1.Close()
            Application.Forms.Remove(Me)
        End Sub

        Public Property AllowMultiSelect() As Boolean
            Get
                Return Me.ListControl1.AllowMultiSelect
            End Get
            Set(ByVal value As Boolean)
                Me.ListControl1.AllowMultiSelect = value
            End Set
        End Property

        Public Property SelectMessageId As Long
            Get
                Return mSelectMessageID
            End Get
            Set(ByVal value As Long)
                mSelectMessageID = value
            End Set
        End Property

        Public Sub OpenForm()
            ' Registration and the objObjectEvents hookup both happen before the form becomes
            ' visible.
            Application.Forms.Add(Me)
            objObjectEvents = mSysArgs.ObjectEvents
            LoadListControls()
            MyBase.Show()
        End Sub

        Public Sub LoadListControls()
        End Sub

        Private Sub TranslatableControlList_OkClicked() Handles Me.OkClicked
            ' The message is sent at most once, because the id is reset to zero before the form
            ' closes.
            If Me.mSelectMessageID <> 0 Then
                Me.mSysArgs.ObjectEvents.SendMessage(Me.mSelectMessageID, Me.ListControl1.SelectedKeyValue)
                Me.mSelectMessageID = 0
            End If
            Me.Close()
        End Sub

        Private Sub TranslatableControlList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Try
                ' Any failure while loading the image is ignored, and the form keeps its default
                ' icon.
                Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(TranslatableControl).Name), Bitmap))
            Catch ex As Exception
                'do nothing
            End Try
        End Sub

        Private Sub TranslatableControlList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
            Try
                ' Only a Cancel answer keeps the form open; any other answer, or an exception
                ' shown through ShowErr, lets the close continue.
                Dim myResponse As MsgBoxResult = Me.ListControl1.AskToSaveChanges(Me.Text)
                If myResponse = Microsoft.VisualBasic.MsgBoxResult.Cancel Then
                    e.Cancel = True
                End If
            Catch ex As Exception
                Me.mSysArgs.ShowErr(Me, ex)
            End Try
        End Sub

        Private Sub TranslatableControlList_CancelClicked() Handles Me.CancelClicked
            Me.Close()
        End Sub

        Private Sub TranslatableControlListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles ListControl1.RecordDoubleClicked
            ' A double-click counts as OK only in SelectMode; in other modes it does nothing here.
            If Me.Mode = Application.ListFormMode.SelectMode Then
                TranslatableControlList_OkClicked()
            End If
        End Sub
        Private Sub TranslatableControlList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
            ' The caption follows the mode, for example "Select X" in select mode and "X List"
            ' otherwise, where X is the business object's ClassNameToText.
            Me.ListControl1.Mode = Me.Mode
            If value = Application.ListFormMode.SelectMode Then
                Me.Text = "Select " + Me.ListControl1.BusinessObject.ClassNameToText
            Else
                Me.Text = Me.ListControl1.BusinessObject.ClassNameToText + " List"
            End If
        End Sub

    End Class
End Namespace
