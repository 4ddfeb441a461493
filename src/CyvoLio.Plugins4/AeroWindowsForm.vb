Namespace Global.CyvoLio.SZVB
    ''' <summary>
    ''' The tool's dialog: a content panel (Center_Panel) above a footer (Foot_Panel) that holds the OK
    ''' and Cancel buttons. The buttons only raise their events; the dialog sets its DialogResult and
    ''' closes itself.
    ''' </summary>
    Public Class AeroWindowsForm
        Inherits Form

        Public Event OnOKButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        Public Event OnCancelButtonClicked(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' Owns ToolTip1 so that Dispose releases it with the form.
        ''' </summary>
        Private ReadOnly _components As New ComponentModel.Container()

        Public Sub New()
            Center_Panel = New Panel() With {.Name = "Center_Panel", .Dock = DockStyle.Fill}
            Foot_Panel = New Panel() With {.Name = "Foot_Panel", .Dock = DockStyle.Bottom, .Height = 42}
            OK_Button = New Button() With {.Name = "OK_Button", .Text = "OK", .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Size = New Size(90, 26)}
            Cancel_Button = New Button() With {.Name = "Cancel_Button", .Text = "Annuler", .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Size = New Size(90, 26)}
            ToolTip1 = New ToolTip(_components)
            Foot_Panel.Controls.Add(OK_Button)
            Foot_Panel.Controls.Add(Cancel_Button)
            ' Foot_Panel is added after Center_Panel, so WinForms docks it first at the bottom and
            ' Center_Panel fills only the space above it.
            Controls.Add(Center_Panel)
            Controls.Add(Foot_Panel)
            ' Keeps Cancel 8 pixels from the footer's right edge, with OK 6 pixels to its left.
            ' With a footer 400 wide, Cancel sits at x 302 and OK at x 206. It runs again on each
            ' resize so the pair stays right-aligned.
            PlaceFootButtons()
            AddHandler Foot_Panel.Resize, Sub() PlaceFootButtons()
            ' The sender passed on is the form, not the button.
            AddHandler OK_Button.Click, Sub(sender, e) RaiseEvent OnOKButtonClicked(Me, e)
            AddHandler Cancel_Button.Click, Sub(sender, e) RaiseEvent OnCancelButtonClicked(Me, e)
            ' Esc clicks Cancel_Button, which only raises OnCancelButtonClicked, as a click does.
            CancelButton = Cancel_Button
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
        End Sub

        Private Sub PlaceFootButtons()
            Cancel_Button.Location = New Point(Foot_Panel.ClientSize.Width - Cancel_Button.Width - 8, 8)
            OK_Button.Location = New Point(Cancel_Button.Left - OK_Button.Width - 6, 8)
        End Sub

        Protected ReadOnly Property Center_Panel As Panel
        Protected ReadOnly Property Foot_Panel As Panel
        Protected ReadOnly Property OK_Button As Button
        Protected ReadOnly Property Cancel_Button As Button
        Protected ReadOnly Property ToolTip1 As ToolTip

        Public Property OKButtonText As String
            Get
                Return OK_Button.Text
            End Get
            Set(ByVal value As String)
                OK_Button.Text = value
            End Set
        End Property

        Public Property CancelButtonText As String
            Get
                Return Cancel_Button.Text
            End Get
            Set(ByVal value As String)
                Cancel_Button.Text = value
            End Set
        End Property

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The container is disposed only on an explicit Dispose, not during finalization.
            If disposing Then _components.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
