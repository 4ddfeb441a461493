Partial Public Class DéConnecter_FTP_Designer

    Private Sub ActivityDesigner_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The action has no parameter: the card only shows its text.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.FTPPlugin.DéConnecter_FTP", GetType(DéConnecter_FTP).Assembly)

        Me.TextBlock1.Text = RM.GetString("Designer_Collaspe")
    End Sub

End Class
