' Links a workflow designer surface to the Définir_Feuille_Excel action it edits. On load it
' localizes its labels through RM and lists the project's non-array variable names in ComboBox1
' with Param1 selected. It then subscribes to ActionChanged so Param1 edits made elsewhere update
' the box, and it rebuilds the list on every dropdown opening.
Imports CyvoLio.Plugins4
Imports System.ComponentModel.Design

Partial Public Class Définir_Feuille_Excel_Designer

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    Protected Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As System.EventArgs)
        ' Other property names are ignored; Text shows the value even when it is not a listed
        ' item.
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Définir_Feuille_Excel).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'Etablit la langue courante
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' RM is needed by the GetString calls that follow.
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Définir_Feuille_Excel", GetType(Définir_Feuille_Excel).Assembly)

        Label2.Content = RM.GetString("Designer_Text")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()

        For Each Element As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Définir_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Element.Array = False Then
                ComboBox1.Items.Add(Element.Name)
            End If
        Next

        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Définir_Feuille_Excel).Param1

        ' Removing first prevents a second subscription when Loaded runs again.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Définir_Feuille_Excel).ActionChanged, AddressOf ActionChanged
        AddHandler CType(Me.ModelItem.GetCurrentValue, Définir_Feuille_Excel).ActionChanged, AddressOf ActionChanged

    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        Dim currentSelected As String

        ' Kept before Clear, which discards the selection.
        currentSelected = ComboBox1.Text

        ComboBox1.Items.Clear()

        For Each Element As SZVB.Projet.Variable In CType(Me.ModelItem.GetCurrentValue, Définir_Feuille_Excel).Tools.GetCurrentProjectVariableList
            If Element.Array = False Then
                ComboBox1.Items.Add(Element.Name)
            End If
        Next

        ' A name no longer in the project leaves nothing selected.
        ComboBox1.SelectedItem = currentSelected

    End Sub


End Class
