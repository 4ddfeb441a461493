' Links a workflow designer surface to the Creer_Donnee_Excel action it edits. On load it
' localizes its labels through RM, fills ComboBox1 with the current project's non-array variable
' names, selects the action's Param1, and subscribes to the action's ActionChanged event so later
' Param1 edits appear in the box. Unloading drops that subscription, and each dropdown opening
' rebuilds the list so newly added variables show up.
Imports CyvoLio.Plugins4
Imports System.ComponentModel.Design

Partial Public Class Creer_Donnee_Excel_Designer

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As System.EventArgs)
        ' Only Param1 is mirrored; setting Text rather than SelectedItem lets a name that is
        ' absent from the list still show.
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Creer_Donnee_Excel).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'Etablit la langue courante
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' RM must be assigned before the GetString calls below read it.
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Creer_Donnee_Excel", GetType(Creer_Donnee_Excel).Assembly)

        Label2.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()

        For Each Element As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Creer_Donnee_Excel).Tools.GetCurrentProjectVariableList
            If Element.Array = False Then
                ComboBox1.Items.Add(Element.Name)
            End If
        Next

        ' If Param1 is not among the listed names, nothing is selected.
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Creer_Donnee_Excel).Param1

        ' Removing before adding keeps a single subscription if Loaded fires again for the same
        ' action.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Creer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler CType(Me.ModelItem.GetCurrentValue, Creer_Donnee_Excel).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ActivityDesigner_Unloaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Creer_Donnee_Excel).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        Dim currentSelected As String

        ' Saved before Clear, because clearing the items drops the current selection.
        currentSelected = ComboBox1.Text

        ComboBox1.Items.Clear()

        For Each Element As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Creer_Donnee_Excel).Tools.GetCurrentProjectVariableList
            If Element.Array = False Then
                ComboBox1.Items.Add(Element.Name)
            End If
        Next

        ' If the saved name was removed from the project, nothing is selected.
        ComboBox1.SelectedItem = currentSelected

    End Sub


End Class
