''' <summary>
''' Declares a form whose Load handler is wired to its own load event but currently performs no
''' work.
''' </summary>
Friend Class frmEngine

    Private Sub frmEngine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub
End Class
