' Stand-in for the VB6 control arrays of Microsoft.VisualBasic.Compatibility (not on this machine):
' an indexed set of controls that raises one event for all, with the element as sender.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public MustInherit Class BaseControlArray
        Inherits Component
        Implements ISupportInitialize

        Protected ReadOnly Elements As New SortedDictionary(Of Short, Control)
        Protected ReadOnly Indexes As New Dictionary(Of Control, Short)

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub SetIndex(o As Control, index As Short)
            Elements(index) = o
            Indexes(o) = index
            Hook(o)
        End Sub

        Public Function GetIndex(o As Control) As Short
            Return Indexes(o)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Elements.Count
            End Get
        End Property

        Public Function UBound() As Short
            Return If(Elements.Count = 0, CShort(-1), Elements.Keys.Max())
        End Function

        Public Function LBound() As Short
            Return If(Elements.Count = 0, CShort(0), Elements.Keys.Min())
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected MustOverride Sub Hook(o As Control)
    End Class

    Public Class ControlArray(Of T As Control)
        Inherits BaseControlArray
        Implements IEnumerable(Of T)

        Public Event Click As EventHandler
        Public Event DoubleClick As EventHandler
        Public Event TextChanged As EventHandler
        Public Event Enter As EventHandler
        Public Event Leave As EventHandler
        Public Event MouseMove As MouseEventHandler
        Public Event MouseClick As MouseEventHandler
        Public Event MouseDown As MouseEventHandler
        Public Event MouseUp As MouseEventHandler
        Public Event KeyPress As KeyPressEventHandler
        Public Event CheckedChanged As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Default Public ReadOnly Property Item(index As Short) As T
            Get
                Return DirectCast(Elements(index), T)
            End Get
        End Property

        Protected Overrides Sub Hook(o As Control)
            AddHandler o.Click, Sub(s, e) RaiseEvent Click(s, e)
            AddHandler o.DoubleClick, Sub(s, e) RaiseEvent DoubleClick(s, e)
            AddHandler o.TextChanged, Sub(s, e) RaiseEvent TextChanged(s, e)
            AddHandler o.Enter, Sub(s, e) RaiseEvent Enter(s, e)
            AddHandler o.Leave, Sub(s, e) RaiseEvent Leave(s, e)
            AddHandler o.MouseMove, Sub(s, e) RaiseEvent MouseMove(s, e)
            AddHandler o.MouseClick, Sub(s, e) RaiseEvent MouseClick(s, e)
            AddHandler o.MouseDown, Sub(s, e) RaiseEvent MouseDown(s, e)
            AddHandler o.MouseUp, Sub(s, e) RaiseEvent MouseUp(s, e)
            AddHandler o.KeyPress, Sub(s, e) RaiseEvent KeyPress(s, e)
            Dim r = TryCast(o, RadioButton)
            If r IsNot Nothing Then AddHandler r.CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(s, e)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Elements.Values.Cast(Of T)().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class LabelArray
        Inherits ControlArray(Of Label)
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class TextBoxArray
        Inherits ControlArray(Of TextBox)
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class RadioButtonArray
        Inherits ControlArray(Of RadioButton)
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class PictureBoxArray
        Inherits ControlArray(Of PictureBox)
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    ''' <summary>Unit conversions of the VB6 support module (15 twips to a pixel at 96 dpi).</summary>
    Public Module Support
        Public Function PixelsToTwipsX(x As Double) As Double
            ' Both conversions here assume 96 dpi, so one pixel is always 15 twips. The
            ' compatibility library's PixelsToTwipsX and PixelsToTwipsY use the twips per pixel of
            ' the actual screen, so the results differ on scaled displays.
            Return x * 1440.0 / 96.0
        End Function

        Public Function PixelsToTwipsY(y As Double) As Double
            Return y * 1440.0 / 96.0
        End Function
    End Module

End Namespace
