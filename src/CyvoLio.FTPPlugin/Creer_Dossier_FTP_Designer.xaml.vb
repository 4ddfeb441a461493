' Shows the create-folder action's Param1 in a text box and Param2 in a combo box of the project's
' non-array variables. Loaded fills labels and the combo, then subscribes to the activity's
' ActionChanged so later Param1 or Param2 changes refresh the controls. Unloaded drops that
' subscription. The combo list is rebuilt each time it opens.
Imports System.Activities.Presentation.Model

Partial Public Class Creer_Dossier_FTP_Designer

    ''' <summary>
    ''' The activity whose ActionChanged is handled, kept so Unloaded and a repeated Loaded detach
    ''' from that same instance.
    ''' </summary>
    Private _subscribedActivity As Creer_Dossier_FTP

    ''' <summary>
    ''' Only Param1 and Param2 update a control; values are read from the model item, not from
    ''' sender.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)

        If propertyName = "Param1" Then
            Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Creer_Dossier_FTP).Param1
        End If
        If propertyName = "Param2" Then
            Me.ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Creer_Dossier_FTP).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.Creer_Dossier_FTP", GetType(Creer_Dossier_FTP).Assembly)

        Me.Label1.Content = RM.GetString("Designer_Text")
        Me.Label2.Content = RM.GetString("Designer_Text2")

        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")

        Me.ComboBox1.Items.Clear()
        ' The blank first entry lets the user pick no destination variable, and GetVBCode treats
        ' "" like Nothing, giving a bare call.
        Me.ComboBox1.Items.Add("")

        For Each var As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Creer_Dossier_FTP).Tools.GetCurrentProjectVariableList()
            If var.Array = False Then
                Me.ComboBox1.Items.Add(var.Name)
            End If
        Next

        Me.TextBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Creer_Dossier_FTP).Param1
        Me.ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Creer_Dossier_FTP).Param2

        ' Detaching first keeps repeated Loaded events from stacking handlers, which would run
        ' ActionChanged twice per change.
        If _subscribedActivity IsNot Nothing Then
            RemoveHandler _subscribedActivity.ActionChanged, AddressOf ActionChanged
        End If
        _subscribedActivity = CType(Me.ModelItem.GetCurrentValue(), Creer_Dossier_FTP)
        AddHandler _subscribedActivity.ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded

        If _subscribedActivity IsNot Nothing Then
            RemoveHandler _subscribedActivity.ActionChanged, AddressOf ActionChanged
            _subscribedActivity = Nothing
        End If

    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened

        ' Items.Clear drops the selection, so the current text is saved here and restored after
        ' the list is rebuilt.
        Dim selectedItemTemp As String = Me.ComboBox1.Text

        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Items.Add("")

        For Each var As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue(), Creer_Dossier_FTP).Tools.GetCurrentProjectVariableList()
            If var.Array = False Then
                Me.ComboBox1.Items.Add(var.Name)
            End If
        Next

        Me.ComboBox1.SelectedItem = selectedItemTemp

    End Sub

End Class
