''' <summary>The voice recognition plug-in's action, run from the example host as a user runs it.</summary>
Public Class DemarrerVocaleTests
    Private Shared ReadOnly Plugin As String = PluginPath("CyvoLioVoiceRecognitionPlugin.dll")

    ''' <summary>
    ''' Designer text of a form with a voice recognition field of the given name and a Button, which
    ''' the control list must leave out.
    ''' </summary>
    Private Shared Function Window(ByVal name As String, ByVal field As String) As String
        Return "Partial Class " & name & vbLf & "Inherits System.Windows.Forms.Form" & vbLf &
               "Friend WithEvents " & field & " As CyvoLio.VoiceRecognitionLib.VoiceRecognition" & vbLf &
               "Friend WithEvents Bouton As System.Windows.Forms.Button" & vbLf & "End Class" & vbLf
    End Function

    ''' <summary>
    ''' Form1 holds Micro and Form2 holds Commandes; the folder is made once and shared by every
    ''' test here.
    ''' </summary>
    Private Shared ReadOnly Project As String = ProjectFolder("Form1.Designer.vb", Window("Form1", "Micro"), "Form2.Designer.vb", Window("Form2", "Commandes"))

    Private Shared Function Choose(ByVal control As String) As Action(Of Form)
        Return Sub(dialog) Find(Of ComboBox)(dialog, "ControlsComboBox1").SelectedItem = control
    End Function

    Private Shared ReadOnly ClickOK As Action(Of Form) = Sub(dialog) Click(dialog, "OK_Button")

    <Fact>
    Public Sub ListsTheActionWithItsNameAndCategory()
        ' Given only the plug-in, the host prints one line per action: its name, title and
        ' category, separated by tabs.
        Assert.Equal("Demarrer_Vocale" & vbTab & "Démarrer la reconnaissance vocale" & vbTab & "Reconnaissance vocale" & vbLf, Host(Plugin))
    End Sub

    <Fact>
    Public Sub StartsTheControlOfTheCurrentWindowThroughMe()
        ' Each step gets the dialog on top, in turn. The list holds only the voice recognition
        ' fields: the current window's field through Me and the other's through its form name,
        ' with Bouton left out.
        Dim output As String = Answer(Function() Host(Plugin, "Demarrer_Vocale", "--project", Project, "--document", "Form1"),
                                      Sub(dialog) Assert.Equal({"Form2.Commandes", "Me.Micro"}, Find(Of ComboBox)(dialog, "ControlsComboBox1").Items.Cast(Of String)()),
                                      Choose("Me.Micro"), ClickOK)
        Assert.Contains("Main: True" & vbLf & "Code:" & vbLf & "Me.Micro.Start_SpeechRecognition" & vbLf, output)
    End Sub

    <Fact>
    Public Sub StartsTheControlOfAnotherWindowThroughVariables()
        Dim output As String = Answer(Function() Host(Plugin, "Demarrer_Vocale", "--project", Project, "--document", "Form1"), Choose("Form2.Commandes"), ClickOK)
        ' A control on another window is reached through Variables.
        Assert.Contains("Code:" & vbLf & "Variables.Form2.Commandes.Start_SpeechRecognition" & vbLf, output)
    End Sub

    <Fact>
    Public Sub OkWithNoControlWarnsAndKeepsTheDialogOpen()
        ' OK with nothing chosen opens a message box over the dialog. Once that box is closed, the
        ' dialog is still on top and is cancelled, so the host reports Main: False.
        Dim output As String = Answer(Function() Host(Plugin, "Demarrer_Vocale", "--project", Project, "--document", "Form1"),
                                      ClickOK,
                                      Sub(message) Assert.True(IsMessage(message)),
                                      Sub(message) message.Close(),
                                      Sub(dialog) Click(dialog, "Cancel_Button"))
        Assert.Contains("Main: False", output)
    End Sub

    <Fact>
    Public Sub RefreshShowsTheCodeAndTheEditedCodeIsUsedAndParsed()
        Dim output As String = Answer(Function() Host(Plugin, "Demarrer_Vocale", "--project", Project, "--document", "Form1"),
            Choose("Me.Micro"),
            Sub(dialog)
                Dim form As CyvoLio.Plugins4.ActionForm = CType(dialog, CyvoLio.Plugins4.ActionForm)
                ' The editor must be shown for Refresh to fill it.
                form.CodeEditor_Shown = True
                Click(dialog, "RefreshCode_Button")
                Assert.Equal("Me.Micro.Start_SpeechRecognition", form.CodeEditor_Text)
                form.CodeEditor_Text = "Variables.Form2.Commandes.Start_SpeechRecognition()"
                ' Parsing maps the Variables path back to the list item, so the choice follows the
                ' edited code.
                Click(dialog, "ParseCode_Button")
                Assert.Equal("Form2.Commandes", Find(Of ComboBox)(dialog, "ControlsComboBox1").SelectedItem)
                form.CodeEditor_Text = "Micro.Start_SpeechRecognition() ' edited"
                ' With CodeEditor_Used set, the edited text is output as it stands instead of the
                ' generated code.
                form.CodeEditor_Used = True
            End Sub,
            ClickOK)
        Assert.Contains("Code:" & vbLf & "Micro.Start_SpeechRecognition() ' edited" & vbLf, output)
    End Sub

    <Fact>
    Public Sub ExplainsAMissingControlWithoutResolvingIt()
        ' No dialog opens here, so Answer is not used: --param sets Param1 directly and --error
        ' passes the compiler error to explain.
        Dim output As String = Host(Plugin, "Demarrer_Vocale", "--project", Project, "--param", "1=Me.Micro", "--error", "BC30456")
        Assert.Contains("ResolveError BC30456: False" & vbLf & "ErrorExplain: Le contrôle de reconnaissance vocale « Me.Micro » n'existe pas", output)
    End Sub
End Class
