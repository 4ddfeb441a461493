' Keeps TextBox1 and ComboBox1 in this designer matched to Param1 and Param2 of the
' Liste_Fichier_FTP action held by ModelItem. On load it sets the labels from resources and fills
' the combo with array variables only. It then shows the current values and subscribes to
' ActionChanged, so later changes to the action update the controls.
Imports System.Activities.Presentation
Imports CyvoLio.Plugins4
Imports System.Reflection

Imports System.Threading

Public Class Liste_Fichier_FTP_Designer


    ''' <summary>
    ''' Only the Param1 and Param2 property names update a control. Changes to other properties are
    ''' ignored.
    ''' </summary>
    Private Sub ActionChanged(ByVal sender As Object, ByVal propertyName As String, e As EventArgs)
        If propertyName = "Param1" Then
            TextBox1.Text = DirectCast(ModelItem.GetCurrentValue(), Liste_Fichier_FTP).Param1
        End If
        If propertyName = "Param2" Then
            ComboBox1.Text = DirectCast(ModelItem.GetCurrentValue(), Liste_Fichier_FTP).Param2
        End If
    End Sub

    Private Sub ActivityDesigner_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.Liste_Fichier_FTP", GetType(Liste_Fichier_FTP).Assembly)
        Label1.Content = RM.GetString("Designer_Text")
        Label2.Content = RM.GetString("Designer_Text2")
        TextBlock1.Text = RM.GetString("Designer_Collaspe")
        ComboBox1.Items.Clear()
        ' Only variables with Array set are listed, so Param2 can only be picked from array
        ' variables.
        For Each v As SZVB.Projet.Variable In DirectCast(ModelItem.GetCurrentValue(), Liste_Fichier_FTP).Tools.GetCurrentProjectVariableList
            If v.Array Then
                ComboBox1.Items.Add(v.Name)
            End If
        Next

        TextBox1.Text = DirectCast(ModelItem.GetCurrentValue(), Liste_Fichier_FTP).Param1
        ComboBox1.SelectedItem = DirectCast(ModelItem.GetCurrentValue(), Liste_Fichier_FTP).Param2
        AddHandler DirectCast(ModelItem.GetCurrentValue(), Liste_Fichier_FTP).ActionChanged, New Action.OnActionChangedEventHandler(AddressOf ActionChanged)
    End Sub

    Private Sub ComboBox1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox1.DropDownOpened
        ' Clearing Items drops the selection, so the current name is saved and restored after the
        ' rebuild. The rebuild also picks up variables added since the designer loaded.
        Dim tmp As String = ComboBox1.Text
        ComboBox1.Items.Clear()
        For Each v As SZVB.Projet.Variable In DirectCast(ModelItem.GetCurrentValue(), Liste_Fichier_FTP).Tools.GetCurrentProjectVariableList
            If v.Array Then
                ComboBox1.Items.Add(v.Name)
            End If
        Next

        ComboBox1.SelectedItem = tmp
    End Sub
End Class
