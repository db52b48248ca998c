' Stand-in for Office's command bar types (Microsoft.Office.Core), which no registry serves.
' It holds only the members that the add-in and the Visual Studio stand-in use.
Imports System.Collections.Generic

Namespace Microsoft.Office.Core

    ''' <summary>The host's command bars, found by name.</summary>
    Public Class _CommandBars
        Private ReadOnly bars As New Dictionary(Of String, CommandBar)

        Public Sub New(ParamArray names() As String)
            For Each name As String In names
                bars(name) = New CommandBar()
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Object) As CommandBar
            Get
                Return bars(CStr(index))
            End Get
        End Property
    End Class

    ''' <summary>A bar whose controls stand in order; the first is at position 1.</summary>
    Public Class CommandBar
        Public ReadOnly Property Controls As New List(Of CommandBarControl)
    End Class

    Public Class CommandBarControl
        Public Property Caption As String
        Public Property Parent As CommandBar

        Public Sub Delete()
            Parent.Controls.Remove(Me)
        End Sub
    End Class

End Namespace
