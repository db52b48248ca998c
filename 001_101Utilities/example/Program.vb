' Does Visual Studio's part for the add-in, with the stand-in in stubs/VisualStudio: an open
' document whose selection is the first argument; with no argument, no document is open.
Imports EnvDTE
Imports Microsoft.Office.Core

Module Program
    Sub Main(ByVal args() As String)
        Dim dte As DTE = VisualStudio.Host.Create(If(args.Length > 0, args(0), Nothing))
        Dim addIn As New Connect()
        addIn.OnConnection(dte, Extensibility.ext_ConnectMode.ext_cm_UISetup, VisualStudio.Host.AddIn(GetType(Connect)), Nothing)
        For Each command As Command In dte.Commands
            Console.WriteLine("Command: " & command.Name)
        Next
        For Each control As CommandBarControl In CType(dte.CommandBars, _CommandBars)("Tools").Controls
            Console.WriteLine("Tools: " & control.Caption)
        Next

        Const name As String = "101Utilities.Connect.ChangeCase"
        Dim status As vsCommandStatus
        addIn.QueryStatus(name, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Console.WriteLine("Status: " & status.ToString())
        Dim handled As Boolean
        addIn.Exec(name, vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, handled)
        Console.WriteLine("Handled: " & handled)
        If dte.ActiveDocument IsNot Nothing Then
            Console.WriteLine("Selection: " & CType(dte.ActiveDocument.Selection, TextSelection).Text)
        End If
    End Sub
End Module
