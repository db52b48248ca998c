' Stand-in for Visual Studio's side of the automation model (EnvDTE), which can't run here.
' Each object plays a real envdte interface through DispatchProxy and answers only the members
' that the add-in calls: the command list, the Tools command bar, the active document's text
' selection and the add-in's ProgID.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports EnvDTE
Imports Microsoft.Office.Core

Namespace VisualStudio

    Public Class Host
        ''' <summary>Visual Studio with a "Tools" command bar and, unless selectedText is Nothing,
        ''' an open document whose selection holds that text.</summary>
        Public Shared Function Create(ByVal selectedText As String) As DTE
            Dim dte = Make(Of DTE, DteStandIn)()
            dte.Commands = Make(Of Commands, CommandsStandIn)()
            dte.CommandBars = New _CommandBars("Tools")
            If selectedText IsNot Nothing Then
                Dim selection = Make(Of TextSelection, TextSelectionStandIn)()
                selection.Text = selectedText
                Dim document = Make(Of Document, DocumentStandIn)()
                document.Selection = selection
                dte.ActiveDocument = document
            End If
            Return CType(CObj(dte), DTE)
        End Function

        ''' <summary>The add-in as the host knows it: by the ProgID of its class.</summary>
        Public Shared Function AddIn(ByVal addInType As Type) As AddIn
            Dim standIn = Make(Of AddIn, AddInStandIn)()
            standIn.ProgID = CType(Attribute.GetCustomAttribute(addInType, GetType(ProgIdAttribute)), ProgIdAttribute).Value
            Return CType(CObj(standIn), AddIn)
        End Function

        Friend Shared Function Make(Of T, TStandIn As StandIn)() As TStandIn
            Return CType(CObj(DispatchProxy.Create(Of T, TStandIn)()), TStandIn)
        End Function
    End Class

    ''' <summary>Answers a call on the interface with its own public member of the same name.</summary>
    Public Class StandIn
        Inherits DispatchProxy

        Protected Overrides Function Invoke(ByVal targetMethod As MethodInfo, ByVal args() As Object) As Object
            Dim member As MethodInfo = Me.GetType().BaseType.GetMethod(targetMethod.Name)
            If member Is Nothing Then Throw New NotImplementedException(targetMethod.Name)
            Return member.Invoke(Me, args)
        End Function
    End Class

    Public Class DteStandIn
        Inherits StandIn
        Public Property Commands As Object
        Public Property CommandBars As Object
        Public Property ActiveDocument As Object
    End Class

    Public Class DocumentStandIn
        Inherits StandIn
        Public Property Selection As Object
    End Class

    Public Class TextSelectionStandIn
        Inherits StandIn
        Public Property Text As String
    End Class

    Public Class AddInStandIn
        Inherits StandIn
        Public Property ProgID As String
    End Class

    Public Class CommandsStandIn
        Inherits StandIn
        Private ReadOnly items As New List(Of Command)

        ''' <summary>Enumerates a copy, so that a caller may delete commands on the way.</summary>
        Public Function GetEnumerator() As IEnumerator
            Return items.ToArray().GetEnumerator()
        End Function

        Public Function AddNamedCommand(ByVal addInInstance As AddIn, ByVal name As String, ByVal buttonText As String, ByVal tooltip As String, ByVal msoButton As Boolean, ByVal bitmap As Integer, ByRef contextUIGUIDs() As Object, ByVal disabledFlags As Integer) As Command
            Dim standIn = Host.Make(Of Command, CommandStandIn)()
            standIn.Name = addInInstance.ProgID & "." & name
            standIn.Caption = buttonText
            standIn.Owner = items
            items.Add(CType(CObj(standIn), Command))
            Return CType(CObj(standIn), Command)
        End Function
    End Class

    Public Class CommandStandIn
        Inherits StandIn
        Friend Caption As String
        Friend Owner As List(Of Command)
        Private ReadOnly controls As New List(Of CommandBarControl)

        Public Property Name As String

        ''' <summary>Puts a control into the command bar at its 1-based position.</summary>
        Public Function AddControl(ByVal commandBar As Object, ByVal position As Integer) As Object
            Dim control As New CommandBarControl With {.Caption = Caption, .Parent = CType(commandBar, CommandBar)}
            control.Parent.Controls.Insert(position - 1, control)
            controls.Add(control)
            Return control
        End Function

        Public Sub Delete()
            Owner.Remove(CType(CObj(Me), Command))
            controls.ForEach(Sub(control) control.Delete())
        End Sub
    End Class

End Namespace
