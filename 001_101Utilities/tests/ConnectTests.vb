Imports System.Windows.Forms
Imports EnvDTE
Imports Extensibility
Imports Microsoft.Office.Core
Imports Xunit

' Connect as Visual Studio joins it, with the stand-in in stubs/VisualStudio.
Public Class ConnectTests
    Private Const ChangeCase As String = "101Utilities.Connect.ChangeCase"

    ''' <summary>
    ''' Each call makes a fresh Connect and joins it to the given host, which identifies the add-in
    ''' by the ProgID attribute on Connect; the default mode is UI setup.
    ''' </summary>
    Private Shared Function Connected(ByVal dte As DTE, Optional ByVal mode As ext_ConnectMode = ext_ConnectMode.ext_cm_UISetup) As Connect
        Dim addIn As New Connect()
        addIn.OnConnection(dte, mode, VisualStudio.Host.AddIn(GetType(Connect)), Nothing)
        Return addIn
    End Function

    <Fact>
    Public Sub ConnectingRegistersOneCommandFirstOnTools()
        Dim dte = VisualStudio.Host.Create("text")
        Dim tools = CType(dte.CommandBars, _CommandBars)("Tools")
        tools.Controls.Add(New CommandBarControl With {.Caption = "Options", .Parent = tools})
        ' Two joins to the same host, in UI setup and then after startup, must still leave one
        ' command and one Tools control, and the new control must stand before the existing
        ' "Options" one.
        Connected(dte)
        Connected(dte, ext_ConnectMode.ext_cm_AfterStartup)
        Assert.Equal({ChangeCase}, dte.Commands.Cast(Of Command).Select(Function(c) c.Name))
        Assert.Equal({"Change Case", "Options"}, tools.Controls.Select(Function(c) c.Caption))

        ' A second host joined only in Startup mode: the test expects no command to be registered
        ' there.
        Dim other = VisualStudio.Host.Create("text")
        Connected(other, ext_ConnectMode.ext_cm_Startup)
        Assert.Empty(other.Commands)
    End Sub

    Private Shared Function Status(ByVal selectedText As String, ByVal name As String) As vsCommandStatus
        ' The status starts as Latched, so the empty-selection case can show that QueryStatus left
        ' it unchanged.
        Dim result = vsCommandStatus.vsCommandStatusLatched ' as the caller passes it
        Connected(VisualStudio.Host.Create(selectedText)).QueryStatus(name, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, result, Nothing)
        Return result
    End Function

    <Fact>
    Public Sub StatusFollowsTheSelection()
        Assert.Equal(vsCommandStatus.vsCommandStatusEnabled Or vsCommandStatus.vsCommandStatusSupported, Status("text", ChangeCase))
        ' With no document open, the command reports itself unsupported.
        Assert.Equal(vsCommandStatus.vsCommandStatusUnsupported, Status(Nothing, ChangeCase))
        Assert.Equal(vsCommandStatus.vsCommandStatusUnsupported, Status("text", "Other.Connect.Command"))
        ' An empty selection leaves the status as it came in.
        Assert.Equal(vsCommandStatus.vsCommandStatusLatched, Status("", ChangeCase))
    End Sub

    ''' <summary>Runs the command; a timer answers the first window that it opens: it checks the
    ''' named radio buttons in turn and clicks the named button, or with no button closes it.</summary>
    Private Shared Function Exec(ByVal dte As DTE, ByVal button As String, ByVal ParamArray cases() As String) As Boolean
        Dim handled As Boolean
        ' A Windows Forms timer ticks through the message loop, so it can act on a window that the
        ' command opens while Exec has not yet returned.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    ' No window is open yet, so the timer waits for the next tick.
                    If Application.OpenForms.Count = 0 Then Return
                    ' The timer stops before it acts, so only the first window that opens is
                    ' answered.
                    timer.Stop()
                    Dim form = Application.OpenForms(0)
                    For Each name In cases
                        ' Radio buttons are checked in argument order, so the last one named is
                        ' the one left checked, as the second case of
                        ' ExecChangesCaseThroughTheDialog shows.
                        CType(form.Controls(name), RadioButton).Checked = True
                    Next
                    If button Is Nothing Then form.Close() Else CType(form.Controls(button), Button).PerformClick()
                End Sub
            timer.Start()
            ' Exec runs inside the Using block, so the timer is disposed only after the command
            ' returns.
            Connected(dte).Exec(ChangeCase, vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, handled)
        End Using
        Return handled
    End Function

    Private Shared Function ChangeCaseOf(ByVal selectedText As String, ByVal button As String, ByVal ParamArray cases() As String) As String
        Dim dte = VisualStudio.Host.Create(selectedText)
        Assert.True(Exec(dte, button, cases))
        Return CType(dte.ActiveDocument.Selection, TextSelection).Text
    End Function

    <Fact>
    Public Sub ExecChangesCaseThroughTheDialog()
        Assert.Equal("MIXED CASE", ChangeCaseOf("Mixed Case", "btnOK", "radUpper"))
        Assert.Equal("mixed case", ChangeCaseOf("Mixed Case", "btnOK", "radUpper", "radLower"))
        ' Cancel must leave the text unchanged, even though a radio button was checked.
        Assert.Equal("Mixed Case", ChangeCaseOf("Mixed Case", "btnCancel", "radUpper"))

        ' No document: a message box, closed here, and nothing handled.
        Assert.False(Exec(VisualStudio.Host.Create(Nothing), Nothing))
        Dim handled As Boolean
        ' A command name that belongs to another add-in must leave handled False.
        Connected(VisualStudio.Host.Create("text")).Exec("Other.Connect.Command", vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, handled)
        Assert.False(handled)
    End Sub
End Class
