' Visual Studio add-in that adds a "Change Case" command to the Tools menu. When the command runs,
' it passes the active document's selected text through a MainForm dialog and writes the result
' back only if the dialog returns OK. OnConnection stores the DTE and AddIn objects, which
' QueryStatus and Exec use later, so it must run before either of them. QueryStatus enables the
' command only when there is a non-empty text selection.
Imports EnvDTE
Imports System.Windows.Forms

<System.Runtime.InteropServices.GuidAttribute("AE5AD89E-89D8-4F74-B2B6-30A358CDE01A"), System.Runtime.InteropServices.ProgIdAttribute("101Utilities.Connect")> _
Public Class Connect
    Implements Extensibility.IDTExtensibility2
    Implements IDTCommandTarget
    Dim applicationObject As DTE
    Dim addInInstance As AddIn
    Dim commandObj As Command
    Dim commandBarControlObj As Microsoft.Office.Core.CommandBarControl

    Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
    End Sub

    Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub

    Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
    End Sub

    Sub OnDisconnection(ByVal removeMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
    End Sub

    Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        applicationObject = CType(application, DTE)
        addInInstance = CType(addInInst, AddIn)

        ' The command is registered only during UI setup or when the add-in loads after startup.
        ' Any earlier command with the same full name is deleted first, so the new registration
        ' does not clash with a stale one.
        If connectMode = Extensibility.ext_ConnectMode.ext_cm_UISetup Or connectMode = Extensibility.ext_ConnectMode.ext_cm_AfterStartup Then
            Dim NamedCommandEnumerator As System.Collections.IEnumerator = applicationObject.Commands.GetEnumerator
            While NamedCommandEnumerator.MoveNext
                commandObj = CType(NamedCommandEnumerator.Current, Command)
                If commandObj.Name = "101Utilities.Connect.ChangeCase" Then
                    commandObj.Delete()
                End If
            End While

            ' If creating the command or its menu control fails, the error is swallowed and the
            ' add-in stays loaded without a Tools entry.
            Try
                commandObj = applicationObject.Commands.AddNamedCommand(addInInstance, _
                                "ChangeCase", "Change Case", "Executes the command for 101Utilities", _
                                True, 59, New Object() {})
                ' Position 1 places the control first on the Tools command bar.
                commandBarControlObj = commandObj.AddControl(CType(applicationObject.CommandBars, Microsoft.Office.Core._CommandBars).Item("Tools"), 1)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub QueryStatus(ByVal cmdName As String, ByVal neededText As EnvDTE.vsCommandStatusTextWanted, ByRef statusOption As EnvDTE.vsCommandStatus, ByRef commandText As Object) Implements EnvDTE.IDTCommandTarget.QueryStatus
        ' Status is set only when no text is requested; any other command name is reported as
        ' unsupported.
        If neededText = EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone Then
            If cmdName = "101Utilities.Connect.ChangeCase" Then
                Dim TextSelection As EnvDTE.TextSelection
                ' With no active document, or a selection that is not a TextSelection, the cast
                ' throws and the command is marked unsupported.
                Try
                    TextSelection = CType(applicationObject.ActiveDocument.Selection, EnvDTE.TextSelection)
                Catch ex As Exception
                    statusOption = EnvDTE.vsCommandStatus.vsCommandStatusUnsupported
                End Try
                ' An empty selection leaves statusOption as the host or the catch set it, so only
                ' non-empty text enables the command.
                If TextSelection IsNot Nothing AndAlso Len(TextSelection.Text) > 0 Then
                    statusOption = EnvDTE.vsCommandStatus.vsCommandStatusEnabled Or EnvDTE.vsCommandStatus.vsCommandStatusSupported
                End If
            Else
                statusOption = EnvDTE.vsCommandStatus.vsCommandStatusUnsupported
            End If
        End If

    End Sub

    Public Sub Exec(ByVal cmdName As String, ByVal executeOption As EnvDTE.vsCommandExecOption, ByRef varIn As Object, ByRef varOut As Object, ByRef handled As Boolean) Implements EnvDTE.IDTCommandTarget.Exec
        ' handled stays False unless ChangeCase runs with the default option.
        handled = False
        If (executeOption = EnvDTE.vsCommandExecOption.vsCommandExecOptionDoDefault) Then
            If cmdName = "101Utilities.Connect.ChangeCase" Then
                Dim TextSelection As EnvDTE.TextSelection
                ' Same guard as QueryStatus: without a text selection the user is told, and the
                ' method exits with handled still False.
                Try
                    TextSelection = CType(applicationObject.ActiveDocument.Selection, EnvDTE.TextSelection)
                Catch ex As Exception
                    MsgBox("You must have selected text to perform this action.")
                    Exit Sub
                End Try
                Dim objForm As New MainForm
                objForm.StringValue = TextSelection.Text
                ' Cancelling the dialog leaves the document untouched.
                If objForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    TextSelection.Text = objForm.StringValue
                End If

                handled = True
            End If
        End If
    End Sub

End Class
