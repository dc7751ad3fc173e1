' Filters Exceptionless error reports before they are sent, and adds the form's backup settings
' and the user's feedback to the ones it keeps. The form's Dispose override releases its designer
' components.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Extensions
Imports Microsoft.Win32
Imports Exceptionless
Imports DevExpress.Data.CriteriaOperator
Imports RoboSharp
Imports DevExpress.Utils.MVVM.Services
Imports DevExpress.XtraEditors.Filtering.Templates
Imports System.Security.Principal
Imports DevExpress.XtraEditors.TextEditController
Imports System.Net.Mime.MediaTypeNames


Partial Public Class Form1
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Exceptionless"

    ''' <summary>
    ''' Runs for each event being submitted: setting e.Cancel drops the event, and returning without
    ''' cancelling lets it go.
    ''' </summary>
    Private Sub OnSubmittingEvent(sender As Object, e As EventSubmittingEventArgs)

        ' Events other than unhandled errors pass through untouched, with no context or dialog
        ' added.
        If Not e.IsUnhandledError Then
            Return
        End If

        If e.Event.IsNotFound Then
            e.Cancel = True
            Return
        End If

        Dim exception = e.Event.GetError()
        If exception Is Nothing Then
            Return
        End If

        If exception.Code = "401" OrElse exception.Type = "System.Web.HttpRequestValidationException" Then
            e.Cancel = True
            Return
        End If

        Dim TargetNamespaces = New List(Of String)({"Backup_Assist"})
        ' Keeps only errors with at least one stack frame whose declaring namespace is exactly
        ' Backup_Assist, so crashes raised purely in library code are discarded.
        If Not exception.StackTrace.Select(Function(s) s.DeclaringNamespace).Distinct().Any(Function(n) TargetNamespaces.Contains(n)) Then
            e.Cancel = True
            Return
        End If

        'NOTE: Example of how to access context information added in the logs.
        e.Event.AddObject(SelectedBackupType, "SelectedBackupType")
        If Not cbDestination.SelectedItem Is Nothing Then
            ' Only the first three characters of the selected item's text are sent, so "ABCDEF"
            ' becomes "ABC".
            e.Event.AddObject(cbDestination.SelectedItem.ToString.Substring(0, 3), "cbDestination")
        End If
        e.Event.AddObject(ComputerName, "ComputerName")
        If Not paths Is Nothing Then
            e.Event.AddObject(paths, "paths")
        End If
        e.Event.AddObject(DateTime.Now.ToString("dd-MM-yyyy_HHmm"), "DateTime.Now")
        e.Event.AddObject(destinationpath, "destinationpath")

        Dim userEmail As String = Nothing
        Dim userDescription As String = Nothing

        Dim errorDialog As New XtraUserControl_Error
        errorDialog.LabelControl1.Text = My.Application.Info.Title & " Error"
        errorDialog.tbErrorDetails.Text = exception.Type & ": '" & exception.Message & "'"

        ' The email and description are attached only when the dialog returns OK; otherwise the
        ' event is still submitted without them.
        If XtraDialog.Show(errorDialog, "", MessageBoxButtons.OK) = Windows.Forms.DialogResult.OK Then
            userEmail = CStr(errorDialog.tbEmail.EditValue)
            userDescription = CStr(errorDialog.tbDescription.EditValue)
            e.Event.SetUserDescription(userEmail, userDescription)
        End If
    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is released only on an explicit dispose, not during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
