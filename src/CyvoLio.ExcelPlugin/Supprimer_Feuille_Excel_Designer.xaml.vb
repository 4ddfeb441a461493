' WPF designer for Supprimer_Feuille_Excel that shows the wrapper variable in a combo box. On load
' it lists the project's non-array variables, selects Param1 and subscribes to the action's
' ActionChanged event, so later Param1 changes update the combo box; unloading removes that
' handler. Opening the drop-down rebuilds the list from the current project variables.
Imports System.Windows.Controls
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.Threading.Thread
Imports System.Windows
Imports System.Windows.Markup

Partial Public Class Supprimer_Feuille_Excel_Designer
    ''' <summary>
    ''' Only Param1 changes are mirrored, read from the model item's current action.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue(), Supprimer_Feuille_Excel).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Supprimer_Feuille_Excel", GetType(Supprimer_Feuille_Excel).Assembly)
        Me.Label2.Content = Variables.RM.GetString("Designer_Text")
        Me.TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")
        Me.ComboBox1.Items.Clear()

        For Each projectVariable As Variable In CType(Me.ModelItem.GetCurrentValue(), Supprimer_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If projectVariable.Array = False Then
                Me.ComboBox1.Items.Add(projectVariable.Name)
            End If
        Next
        Me.ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue(), Supprimer_Feuille_Excel).Param1
        ' Removing before adding keeps a single subscription when Loaded fires more than once.
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), Supprimer_Feuille_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler DirectCast(Me.ModelItem.GetCurrentValue(), Supprimer_Feuille_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Unloaded
        RemoveHandler DirectCast(Me.ModelItem.GetCurrentValue(), Supprimer_Feuille_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' The current text is saved because clearing Items drops the selection, and it is
        ' reselected after the rebuild.
        Dim ValeurEnCours As String = Me.ComboBox1.Text
        Me.ComboBox1.Items.Clear()
        For Each projectVariable As Variable In CType(Me.ModelItem.GetCurrentValue(), Supprimer_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If projectVariable.Array = False Then
                Me.ComboBox1.Items.Add(projectVariable.Name)
            End If
        Next
        Me.ComboBox1.SelectedItem = ValeurEnCours
    End Sub

End Class
