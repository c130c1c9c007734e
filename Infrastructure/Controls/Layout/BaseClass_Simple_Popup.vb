Namespace Layout

    ''' <summary>
    ''' Base of the pop-up windows: a status line at the bottom, empty while all is well, and the
    ''' modified user and date labels that derived pop-ups place.
    ''' </summary>
    Public Class BaseClass_Simple_Popup
        Inherits Form

        Protected Friend WithEvents lblBaseStatus As Label
        Protected Friend WithEvents lblModifiedUser As Label
        Protected Friend WithEvents lblModifiedDate As Label

        Public Sub New()
            SuspendLayout()
            lblBaseStatus = New Label With {.Name = "lblBaseStatus", .Dock = DockStyle.Bottom, .Height = 16, .ForeColor = Color.DarkRed}
            lblModifiedUser = New Label With {.Name = "lblModifiedUser", .Size = New Size(200, 12)}
            lblModifiedDate = New Label With {.Name = "lblModifiedDate", .Size = New Size(90, 12)}
            Controls.AddRange(New System.Windows.Forms.Control() {lblModifiedUser, lblModifiedDate, lblBaseStatus})
            ResumeLayout(False)
        End Sub

    End Class

End Namespace
