' Workflow designer for Demarrer_Vocale that shows its target control in a combo box and keeps it
' in step with the action. On load it fills the list with project fields typed as VoiceRecognition
' and subscribes to the action's ActionChanged event; it drops that subscription on unload. While
' subscribed, each change to Param1 is copied into the combo box text.
Imports System.CodeDom
Imports CyvoLio.Plugins4
Imports CyvoLio.Plugins4.Windows.Core

Partial Public Class Demarrer_Vocale_Designer

    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        If propertyName = "Param1" Then Me.ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Demarrer_Vocale).Param1
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.VoiceRecognitionPlugin.Demarrer_Vocale", GetType(Demarrer_Vocale).Assembly)

        Me.Label2.Content = RM.GetString("Designer_Text")
        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")

        Me.ComboBox1.Items.Clear()
        ' Only fields declared with the VoiceRecognition type are listed, by full name.
        ' SelectedItem below then picks the entry equal to Param1.
        For Each o As CyvoLio.Plugins4.Windows.Core.Object In CType(Me.ModelItem.GetCurrentValue, Demarrer_Vocale).Tools.GetCurrentProjectWindowsControls
            If o.ObjectType Is GetType(CodeMemberField) AndAlso CType(o.Object, CodeMemberField).Type.BaseType = "CyvoLio.VoiceRecognitionLib.VoiceRecognition" Then
                Me.ComboBox1.Items.Add(o.FullName)
            End If
        Next

        Me.ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Demarrer_Vocale).Param1

        ' Removing before adding keeps a single subscription if Loaded fires again, so
        ' ActionChanged does not run twice per change.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Demarrer_Vocale).ActionChanged, AddressOf ActionChanged
        AddHandler CType(Me.ModelItem.GetCurrentValue, Demarrer_Vocale).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Demarrer_Vocale).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The list is rebuilt on every open so newly added fields appear. The current text is
        ' saved first and reselected after the rebuild.
        Dim s As String = Me.ComboBox1.Text
        Me.ComboBox1.Items.Clear()
        For Each o As CyvoLio.Plugins4.Windows.Core.Object In CType(Me.ModelItem.GetCurrentValue, Demarrer_Vocale).Tools.GetCurrentProjectWindowsControls
            If o.ObjectType Is GetType(CodeMemberField) AndAlso CType(o.Object, CodeMemberField).Type.BaseType = "CyvoLio.VoiceRecognitionLib.VoiceRecognition" Then
                Me.ComboBox1.Items.Add(o.FullName)
            End If
        Next
        Me.ComboBox1.SelectedItem = s
    End Sub

End Class
