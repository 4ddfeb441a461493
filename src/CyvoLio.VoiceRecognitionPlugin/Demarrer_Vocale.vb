' Action that starts speech recognition on a chosen VoiceRecognition control and emits the
' matching VB call. The constructor sets the toolbox metadata and voice dictionary entries. Main
' and Modify open Demarrer_Vocale_Form to fill Param1 and the custom-code settings, and GetVBCode
' turns those settings into a CodeDom call to Start_SpeechRecognition. Each entry point first
' resets the UI culture and reloads RM, so resource strings follow Other.CurrentCulture on the
' calling thread.
Imports System.CodeDom
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet

<System.ComponentModel.Designer(GetType(Demarrer_Vocale_Designer))> _
Public Class Demarrer_Vocale
    Inherits CyvoLio.Plugins4.Action

    Sub New()
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.VoiceRecognitionPlugin.Demarrer_Vocale", GetType(Demarrer_Vocale).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.demarrer

            ' Flagged for functions but not classes; GetVBCode matches this by returning Nothing
            ' when fromFunction is False.
            .CompatibleClass = False
            .CompatibleFonctions = True

            .FileHelp = RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.VoiceRecognitionPlugin.Demarrer_Vocale", GetType(Demarrer_Vocale).Assembly)

        Using FRM As New Demarrer_Vocale_Form
            FRM.Tools = Me.Tools
            If FRM.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = FRM.CodeEditor_Used
                ' The editor text is wrapped as a snippet even when the editor was not used.
                ' UseCustomVBCode alone decides in GetVBCode whether this snippet or the generated
                ' call is emitted.
                Me.CustomVBCode = New CodeSnippetStatement(FRM.CodeEditor_Text)
                Me.Param1 = FRM.Param1

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.VoiceRecognitionPlugin.Demarrer_Vocale", GetType(Demarrer_Vocale).Assembly)

        Using FRM As New Demarrer_Vocale_Form
            FRM.Tools = Me.Tools
            FRM.Param1 = Me.Param1


            FRM.CodeEditor_Shown = Me.UseCustomVBCode
            FRM.CodeEditor_Used = Me.UseCustomVBCode

            ' The stored snippet is turned back into VB text to seed the editor. With no stored
            ' code the writer stays empty and the editor starts blank; ToString still returns the
            ' text after Close.
            Dim s As New IO.StringWriter
            If Me.CustomVBCode IsNot Nothing Then
                Dim P As CodeDom.Compiler.CodeDomProvider = CodeDom.Compiler.CodeDomProvider.CreateProvider("VB")
                P.GenerateCodeFromStatement(CType(Me.CustomVBCode, CodeStatement), s, New CodeDom.Compiler.CodeGeneratorOptions())
            End If
            s.Close()

            FRM.CodeEditor_Text = s.ToString

            If FRM.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = FRM.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(FRM.CodeEditor_Text)
                Me.Param1 = FRM.Param1

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeObject
        ' Custom code takes precedence over everything else, whatever fromFunction is.
        If Me.UseCustomVBCode = True Then Return Me.CustomVBCode

        If fromFunction = True Then
            ' In VB a string compared with Nothing is also equal when empty, so an empty Param1
            ' falls to the Variables branch as well. For example, "Me.Voice1" gives a call on
            ' field Voice1 of Me, while "Voice1" gives a call on Variables.Voice1.
            If Me.Param1 <> Nothing Then
                If Me.Param1.StartsWith("Me.") Then
                    Return New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeFieldReferenceExpression(New CodeThisReferenceExpression, Me.Param1.Substring(3)), "Start_SpeechRecognition"))
                Else
                    Return New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeTypeReferenceExpression("Variables." & Me.Param1), "Start_SpeechRecognition"))
                End If
            Else
                Return New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(New CodeTypeReferenceExpression("Variables." & Me.Param1), "Start_SpeechRecognition"))
            End If
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As EventArgs) As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.VoiceRecognitionPlugin.Demarrer_Vocale", GetType(Demarrer_Vocale).Assembly)

        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' BC30456 is the VB compiler's member-not-found error; the explanation is formatted
            ' with Param1, the control the generated call names. Every path returns False,
            ' including this one after the texts are filled.
            If errorToResole.ErrorNumber = "BC30456" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30456"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30456"))

                Return False
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

End Class
