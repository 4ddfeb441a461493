' Defines a plugin action that disconnects from FTP by emitting a generated call to a shared
' Disconnect method. The constructor sets the UI culture, loads a resource manager into the shared
' Variables.RM, and fills the toolbox, help and voice-recognition metadata from it. Main, Modify
' and ResolveError repeat that culture and resource setup before returning fixed results.
' GetVBCode produces the call only when building from a function.
#Region "Imports"

Imports System
Imports System.CodeDom
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4
Imports System.Resources
Imports System.Drawing
Imports System.Threading

#End Region

<System.ComponentModel.Designer(GetType(DéConnecter_FTP_Designer))> _
Public Class DéConnecter_FTP
    Inherits CyvoLio.Plugins4.Action

#Region "Constructeur"

    Public Sub New()

        ' The culture is set first so that GetString calls on the resource manager resolve strings
        ' in that UI culture.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        ' Variables.RM is shared state, and each entry point replaces it with a resource manager
        ' for this action's own resources.
        Variables.RM = New ResourceManager("CyvoLio.FTPPlugin.DéConnecter_FTP", GetType(DéConnecter_FTP).Assembly)

        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")
            .ToolBoxImage = My.Resources.disconnect
            ' Only the function context is enabled, which matches GetVBCode returning a call only
            ' when fromFunction is True.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = Variables.RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"))

            .Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"))

            .References.Add("CyvoLio.FTPLib.dll")
            .ClassCode = "CyvoLio.FTPPlugin.vb"
        End With

    End Sub

#End Region

    Public Overrides Function Main() As Boolean

        'System
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Load RM
        Variables.RM = New ResourceManager("CyvoLio.FTPPlugin.DéConnecter_FTP", GetType(DéConnecter_FTP).Assembly)

        ' Nothing is collected from the user here; the method only reloads the resources and
        ' reports success.
        Return True

    End Function

    Public Overrides Function Modify() As Boolean

        'System
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Load RM
        Variables.RM = New ResourceManager("CyvoLio.FTPPlugin.DéConnecter_FTP", GetType(DéConnecter_FTP).Assembly)

        Return True

    End Function

    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeObject

        ' User-supplied code takes precedence over the generated call, whatever fromFunction is.
        If UseCustomVBCode = True Then
            Return CustomVBCode
        End If

        If fromFunction = True Then
            ' The call is a shared Disconnect() on the type CyvoLio_FTPPlugin and takes no
            ' arguments.
            Return New CodeMethodInvokeExpression(New CodeTypeReferenceExpression("CyvoLio_FTPPlugin"), "Disconnect")
        End If

        ' Outside a function, no code is emitted.
        Return Nothing

    End Function

    Public Overrides Function ResolveError(errorToResole As Erreur, e As EventArgs) As Boolean

        'System
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        'Load RM
        Variables.RM = New ResourceManager("CyvoLio.FTPPlugin.DéConnecter_FTP", GetType(DéConnecter_FTP).Assembly)

        ' No resolution is attempted; False is always returned after the resource setup.
        Return False

    End Function

End Class
