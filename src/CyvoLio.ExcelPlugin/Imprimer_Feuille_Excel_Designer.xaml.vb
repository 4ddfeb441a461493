' Drives the designer surface of the print action by filling ComboBox1 with the names of the
' project's non-array variables and selecting the action's Param1. It attaches ActionChanged on
' Loaded and detaches it on Unloaded, so a change to Param1 made elsewhere shows in the combo box
' while the designer is loaded. Opening the drop-down rebuilds the list from the current project.
Imports CyvoLio.Plugins4
#Region "Code-Behind"

Public Class Imprimer_Feuille_Excel_Designer
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub ActionChanged(sender As Object, propertyName As String, e As System.EventArgs)
        ' Only Param1 notifications update the combo box, because it is the only property this
        ' designer shows.
        If propertyName = "Param1" Then ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Imprimer_Feuille_Excel).Param1
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Imprimer_Feuille_Excel", GetType(Imprimer_Feuille_Excel).Assembly)
        Label2.Content = Variables.RM.GetString("Designer_Text")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        ' Array variables are left out, so only single-value variables can be chosen here.
        ComboBox1.Items.Clear()
        For Each Variable As CyvoLio.SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Imprimer_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then ComboBox1.Items.Add(Variable.Name)
        Next
        ' If Param1 is not among the listed names, the combo box has no matching item to select.
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Imprimer_Feuille_Excel).Param1
        AddHandler CType(Me.ModelItem.GetCurrentValue, Imprimer_Feuille_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Imprimer_Feuille_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The text typed or selected is kept across the rebuild and selected again if the name is
        ' still in the refreshed list.
        Dim tmp As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each Variable As CyvoLio.SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Imprimer_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Not Variable.Array Then ComboBox1.Items.Add(Variable.Name)
        Next
        ComboBox1.SelectedItem = tmp
    End Sub

End Class


#End Region
