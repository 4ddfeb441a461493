' Drives the canvas designer for the database-list action: a localized label plus a combo box that
' lists the names of project variables whose Array flag is set, with the action's Param1 selected.
' While loaded, the designer subscribes to the action's ActionChanged event so that a reported
' Param1 change updates the combo text. It unsubscribes on unload.
Imports CyvoLio.Plugins4
Imports System.Activities
Imports System.Activities.Presentation
Imports System.Threading
Imports System.Resources
Imports System.Windows

Partial Public Class Liste_Base_de_Donnees_SQL_Server_Designer

#Region "Handle Variables"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
        ' Only Param1 changes are mirrored, and ComboBox1.Text is set, so the value shows even if
        ' it is not in the listed items.
        If propertyName = "Param1" Then
            ComboBox1.Text = CType(Me.ModelItem.GetCurrentValue, Liste_Base_de_Donnees_SQL_Server).Param1
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Liste_Base_de_Donnees_SQL_Server", GetType(Liste_Base_de_Donnees_SQL_Server).Assembly)

        Label2.Content = Variables.RM.GetString("Designer_Text")
        TextBlock1.Text = Variables.RM.GetString("Designer_Collaspe")

        ComboBox1.Items.Clear()
        ' ModelItem.GetCurrentValue is the action instance this designer edits, and its Tools
        ' supplies the current project's variables.
        For Each CyvoLiovar In CType(Me.ModelItem.GetCurrentValue, Liste_Base_de_Donnees_SQL_Server).Tools.GetCurrentProjectVariableList()
            If CyvoLiovar.Array Then ComboBox1.Items.Add(CyvoLiovar.Name)
        Next
        ComboBox1.SelectedItem = CType(Me.ModelItem.GetCurrentValue, Liste_Base_de_Donnees_SQL_Server).Param1

        ' Removing before adding keeps a single subscription even if Loaded fires more than once
        ' for the same designer. Removing a handler that is not attached does nothing.
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Liste_Base_de_Donnees_SQL_Server).ActionChanged, AddressOf ActionChanged
        AddHandler CType(Me.ModelItem.GetCurrentValue, Liste_Base_de_Donnees_SQL_Server).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ActivityDesigner_Unloaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CType(Me.ModelItem.GetCurrentValue, Liste_Base_de_Donnees_SQL_Server).ActionChanged, AddressOf ActionChanged
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As System.Object, e As System.EventArgs) Handles ComboBox1.DropDownOpened
        ' Clearing the items drops the current selection, so the text is saved first and
        ' reselected after the list is rebuilt. This refresh also picks up variables created since
        ' the designer loaded.
        Dim temp As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each CyvoLiovar In CType(Me.ModelItem.GetCurrentValue, Liste_Base_de_Donnees_SQL_Server).Tools.GetCurrentProjectVariableList()
            If CyvoLiovar.Array Then ComboBox1.Items.Add(CyvoLiovar.Name)
        Next
        ComboBox1.SelectedItem = temp
    End Sub
#End Region
End Class
