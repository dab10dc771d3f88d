' Stand-in for the control arrays of Microsoft.VisualBasic.Compatibility.VB6 (VB6 upgrade support, not to be had
' here): ButtonArray, LabelArray and TextBoxArray as the designers and the code use them.
Imports System.ComponentModel

''' <summary>
''' Only indexing, SetIndex and GetIndex are offered here, unlike the compatibility library's
''' control arrays, which also give Count, LBound, UBound, Load and Unload.
''' </summary>
Public Class ControlArray(Of T As Control)
    Inherits Component
    Implements ISupportInitialize

    Private ReadOnly m_Items As New Dictionary(Of Short, T)

    Public Sub New(ByVal Container As IContainer)
        Container.Add(Me)
    End Sub

    Public Overridable Sub SetIndex(ByVal o As T, ByVal Index As Short)
        m_Items(Index) = o
    End Sub

    Public Function GetIndex(ByVal o As T) As Short
        For Each p In m_Items
            If p.Value Is o Then Return p.Key
        Next
        Return -1
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Short) As T
        Get
            Return m_Items(Index)
        End Get
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class ButtonArray
    Inherits ControlArray(Of Button)

    Public Event Click As EventHandler

    Public Sub New(ByVal Container As IContainer)
        MyBase.New(Container)
    End Sub

    Public Overrides Sub SetIndex(ByVal o As Button, ByVal Index As Short)
        MyBase.SetIndex(o, Index)
        AddHandler o.Click, Sub(sender, e) RaiseEvent Click(sender, e)
    End Sub
End Class

Public Class LabelArray
    Inherits ControlArray(Of Label)

    Public Sub New(ByVal Container As IContainer)
        MyBase.New(Container)
    End Sub
End Class

Public Class TextBoxArray
    Inherits ControlArray(Of TextBox)

    Public Sub New(ByVal Container As IContainer)
        MyBase.New(Container)
    End Sub
End Class
