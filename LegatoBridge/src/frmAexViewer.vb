' Keeps the form name supplied by the embedded viewer control's NeedForm event so callers can read
' it through FormName.
Imports System.Windows.Forms

Public Class frmAexViewer
    Private _FormName As String
    Public Property FormName() As String
        Get
            Return Me._FormName
        End Get
        Set(ByVal Value As String)
            Me._FormName = Value
        End Set
    End Property

    Private Sub AxAEXView1_NeedForm(ByVal sender As System.Object, ByVal e As AxAEXViewLib._DAEXViewEvents_NeedFormEvent) Handles AxAEXView1.NeedForm
        ' Each event overwrites the earlier value, so only the latest request is kept.
        _FormName = e.formname               ' holds name of form to open.

    End Sub

End Class
