' Stand-in for the commercial DevComponents DotNetBar library, which no package registry serves.
' It holds only the members that frmMain uses: a plain form, a status bar that paints its label
' items, a tab item and a message box that hands on to MessageBox.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar

    ''' <summary>
    ''' Only the members frmMain uses exist here. A Bar paints its LabelItems left to right, each
    ''' fixed label at its Width plus ItemSpacing. A stretched label takes whatever client width the
    ''' fixed ones leave, and never less than zero. Other item kinds take no space and are not
    ''' drawn.
    ''' </summary>
    Public Enum eBarType
        Toolbar
        StatusBar
    End Enum

    Public Enum eGrabHandleStyle
        None
        ResizeHandle
    End Enum

    Public Enum eDotNetBarStyle
        OfficeXP
        Office2007
    End Enum

    Public Enum eBorderType
        None
        SingleLine
    End Enum

    Public Class Office2007Form
        Inherits Form
    End Class

    Public Class BaseItem
        Inherits Component

        Private m_Text As String = ""
        Friend Owner As Bar

        Public Property Name As String

        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(value As String)
                m_Text = If(value, "")
                If Owner IsNot Nothing Then Owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class LabelItem
        Inherits BaseItem

        Public Property Width As Integer = 100
        Public Property Stretch As Boolean
        Public Property BorderType As eBorderType
        Public Property PaddingLeft As Integer
        Public Property PaddingRight As Integer
        Public Property SingleLineColor As Color = SystemColors.ControlDark
    End Class

    Public Class TabItem
        Inherits BaseItem

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Class ItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseItem)

        Private ReadOnly m_Owner As Bar

        Friend Sub New(owner As Bar)
            m_Owner = owner
        End Sub

        Public Sub AddRange(items As BaseItem())
            For Each item As BaseItem In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseItem)
            item.Owner = m_Owner
            MyBase.InsertItem(index, item)
            m_Owner.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' A bar that paints its label items from left to right; a stretched item takes the room left.
    ''' </summary>
    Public Class Bar
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property Items As ItemCollection
        Public Property BarType As eBarType
        Public Property Stretch As Boolean
        Public Property Style As eDotNetBarStyle
        Public Property ItemSpacing As Integer
        Public Property AntiAlias As Boolean
        Public Property GrabHandleStyle As eGrabHandleStyle

        Public Sub New()
            Items = New ItemCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim fixedWidth As Integer = 0
            For Each item As BaseItem In Items
                Dim label As LabelItem = TryCast(item, LabelItem)
                If label IsNot Nothing AndAlso Not label.Stretch Then fixedWidth += label.Width + ItemSpacing
            Next
            Dim x As Integer = 0
            For Each item As BaseItem In Items
                Dim label As LabelItem = TryCast(item, LabelItem)
                If label Is Nothing Then Continue For
                Dim width As Integer = If(label.Stretch, Math.Max(0, ClientSize.Width - fixedWidth), label.Width)
                Dim box As New Rectangle(x, 1, width - 1, ClientSize.Height - 3)
                If label.BorderType = eBorderType.SingleLine Then
                    Using pen As New Pen(label.SingleLineColor)
                        e.Graphics.DrawRectangle(pen, box)
                    End Using
                End If
                box.Inflate(-label.PaddingLeft, 0)
                TextRenderer.DrawText(e.Graphics, label.Text, Font, box, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
                x += width + ItemSpacing
            Next
        End Sub
    End Class

    Public NotInheritable Class MessageBoxEx
        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
    End Class

End Namespace
