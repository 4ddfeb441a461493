' Drives the designer surface of the close action by listing the project's non-array variables in
' ComboBox1 and selecting the action's Param1. It follows the action through its ActionChanged
' event, which it attaches on Loaded and detaches on Unloaded, so the combo box shows Param1
' whenever it changes. The list is built again each time the drop-down opens, so variables added
' since loading appear.
Imports CyvoLio.Plugins4
Public Class Fermer_Donnee_Excel_Designer
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        ' Only a change to Param1 is reflected; changes to other properties are ignored.
        If propertyName = "Param1" Then ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Fermer_Donnee_Excel).Param1
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)
        Label2.Content = Variables.RM.GetString("Designer_Text")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        For Each Variable As CyvoLio.SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Fermer_Donnee_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then ComboBox1.Items.Add(Variable.Name)
        Next
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Fermer_Donnee_Excel).Param1
        ' Removing the handler before adding it keeps repeated Loaded events from attaching
        ' ActionChanged twice.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Fermer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler CType(Me.ModelItem.GetCurrentValue, Fermer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Fermer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is saved because clearing Items drops the selection; it is selected
        ' again after the list is rebuilt.
        Dim tmp As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each Variable As CyvoLio.SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Fermer_Donnee_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then ComboBox1.Items.Add(Variable.Name)
        Next
        ComboBox1.SelectedItem = tmp
    End Sub

End Class
