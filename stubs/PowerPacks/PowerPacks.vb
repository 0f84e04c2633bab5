' Stand-in for Visual Basic PowerPacks (Microsoft.VisualBasic.PowerPacks): a DataRepeater that builds one item per row
' from copies of its ItemTemplate's controls, and a ShapeContainer that paints rectangle shapes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    Public Enum DataRepeaterLayoutStyles
        Vertical
        Horizontal
    End Enum

    Public Class DataRepeaterItem
        Inherits Panel

        Friend Index As Integer = -1

        Public ReadOnly Property ItemIndex As Integer
            Get
                Return Index
            End Get
        End Property
    End Class

    Public Class DataRepeaterItemEventArgs
        Inherits EventArgs

        Public ReadOnly Property DataRepeaterItem As DataRepeaterItem

        Public Sub New(item As DataRepeaterItem)
            DataRepeaterItem = item
        End Sub
    End Class

    ''' <summary>
    ''' Shows one DataRepeaterItem per row of DataSource, or, when DataSource is Nothing, of the list the template's
    ''' controls are bound to. Each item holds copies of the template's controls with the template's bindings read
    ''' once from its row; the Click, DoubleClick and MouseDown handlers of a template control run for its copies.
    ''' </summary>
    Public Class DataRepeater
        Inherits ScrollableControl

        Private Shared ReadOnly CopiedProperties As String() = {"Name", "AutoSize", "Text", "Location", "Size", "Anchor", "Dock", "Font", "ForeColor", "BackColor", "Image", "BackgroundImage", "BackgroundImageLayout", "SizeMode", "FlatStyle", "TextAlign", "TextImageRelation", "UseVisualStyleBackColor", "Visible", "Tag"}
        Private _dataSource As Object
        Private _dataMember As String
        Private _manager As CurrencyManager
        Private _current As Integer = -1

        Public Event DrawItem(sender As Object, e As DataRepeaterItemEventArgs)

        Public ReadOnly Property ItemTemplate As New DataRepeaterItem
        Public Property LayoutStyle As DataRepeaterLayoutStyles
        Public Property ItemHeaderSize As Integer

        Public Sub New()
            AutoScroll = True
        End Sub

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Rebuild()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return _dataMember
            End Get
            Set(value As String)
                _dataMember = value
                Rebuild()
            End Set
        End Property

        Public Property CurrentItemIndex As Integer
            Get
                Return _current
            End Get
            Set(value As Integer)
                ' Only the number is stored. In PowerPacks, setting it also moves the bound data's
                ' current position and scrolls that item into view.
                _current = value
            End Set
        End Property

        Public ReadOnly Property CurrentItem As DataRepeaterItem
            Get
                If _current < 0 OrElse _current >= Controls.Count Then Return Nothing
                Return CType(Controls(_current), DataRepeaterItem)
            End Get
        End Property

        Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            Rebuild()
        End Sub

        Private Function RowManager() As CurrencyManager
            Dim source As Object = _dataSource
            Dim member As String = _dataMember
            If source Is Nothing Then
                Dim bindings = ItemTemplate.DataBindings.Cast(Of Binding)().Concat(ItemTemplate.Controls.Cast(Of Control)().SelectMany(Function(c) c.DataBindings.Cast(Of Binding)()))
                Dim first As Binding = bindings.FirstOrDefault()
                If first Is Nothing Then Return Nothing
                source = first.DataSource
                member = first.BindingMemberInfo.BindingPath
            End If
            If BindingContext Is Nothing Then Return Nothing
            Return TryCast(BindingContext(source, If(member, "")), CurrencyManager)
        End Function

        Private Sub ManagerListChanged(sender As Object, e As ListChangedEventArgs)
            Rebuild()
        End Sub

        Private Sub Rebuild()
            Dim manager As CurrencyManager = RowManager()
            If manager IsNot _manager Then
                If _manager IsNot Nothing Then RemoveHandler _manager.ListChanged, AddressOf ManagerListChanged
                _manager = manager
                If _manager IsNot Nothing Then AddHandler _manager.ListChanged, AddressOf ManagerListChanged
            End If

            ' A rebuild can start inside a handler of an old item's control, so the old items are disposed afterwards.
            Dim oldItems As Control() = Controls.Cast(Of Control)().ToArray()
            SuspendLayout()
            Controls.Clear()
            If IsHandleCreated Then
                BeginInvoke(New MethodInvoker(Sub() Array.ForEach(oldItems, Sub(c) c.Dispose())))
            Else
                Array.ForEach(oldItems, Sub(c) c.Dispose())
            End If

            Dim count As Integer = If(_manager Is Nothing, 0, _manager.List.Count)
            For i As Integer = 0 To count - 1
                Dim row As Object = _manager.List(i)
                Dim item As New DataRepeaterItem With {.Index = i, .Size = ItemTemplate.Size, .BackColor = If(ItemTemplate.BackColor = DefaultBackColor, BackColor, ItemTemplate.BackColor)}
                Dim offset As Integer = i * If(LayoutStyle = DataRepeaterLayoutStyles.Horizontal, item.Width, item.Height)
                item.Location = If(LayoutStyle = DataRepeaterLayoutStyles.Horizontal, New Point(offset, ItemHeaderSize), New Point(ItemHeaderSize, offset)) + New Size(AutoScrollPosition)
                ApplyBindings(ItemTemplate, item, row)
                Forward(ItemTemplate, item, item)
                For Each c As Control In ItemTemplate.Controls
                    Dim copy As Control = CopyOf(c)
                    ApplyBindings(c, copy, row)
                    Forward(c, copy, item)
                    item.Controls.Add(copy)
                Next
                Controls.Add(item)
            Next
            ResumeLayout()
            _current = Math.Min(_current, count - 1)

            For Each item As DataRepeaterItem In Controls
                RaiseEvent DrawItem(Me, New DataRepeaterItemEventArgs(item))
            Next
        End Sub

        Private Shared Function CopyOf(c As Control) As Control
            Dim copy As Control = CType(Activator.CreateInstance(c.GetType()), Control)
            For Each name As String In CopiedProperties
                Try
                    Dim p As PropertyInfo = c.GetType().GetProperty(name)
                    If p IsNot Nothing AndAlso p.CanWrite Then p.SetValue(copy, p.GetValue(c))
                Catch ex As AmbiguousMatchException
                End Try
            Next
            Return copy
        End Function

        Private Sub ApplyBindings(template As Control, target As Control, row As Object)
            For Each b As Binding In template.DataBindings
                Dim field As PropertyDescriptor = _manager.GetItemProperties().Find(b.BindingMemberInfo.BindingField, True)
                Dim p As PropertyInfo = target.GetType().GetProperty(b.PropertyName)
                If field Is Nothing OrElse p Is Nothing Then Continue For
                Dim value As Object = field.GetValue(row)
                If TypeOf value Is DBNull Then value = Nothing
                If p.PropertyType Is GetType(String) Then value = If(value Is Nothing, "", value.ToString())
                p.SetValue(target, value)
            Next
        End Sub

        Private Sub Forward(template As Control, copy As Control, item As DataRepeaterItem)
            AddHandler copy.Click, Sub(s, e) RaiseTemplateEvent(template, "Click", item, s, e)
            AddHandler copy.DoubleClick, Sub(s, e) RaiseTemplateEvent(template, "DoubleClick", item, s, e)
            AddHandler copy.MouseDown, Sub(s, e) RaiseTemplateEvent(template, "MouseDown", item, s, e)
        End Sub

        ''' <summary>Makes the item current, then runs the handlers attached to the template control's event.</summary>
        Private Sub RaiseTemplateEvent(template As Control, eventName As String, item As DataRepeaterItem, sender As Object, e As EventArgs)
            _current = item.ItemIndex
            Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
            Dim key As FieldInfo = If(GetType(Control).GetField("Event" & eventName, flags), GetType(Control).GetField(eventName & "Event", flags))
            Dim events = CType(GetType(Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(template), EventHandlerList)
            events(key.GetValue(Nothing))?.DynamicInvoke(sender, e)
        End Sub
    End Class

    Public Enum BackStyle
        Transparent
        Opaque
    End Enum

    Public MustInherit Class Shape
        Friend Container As ShapeContainer
        Private _visible As Boolean = True

        Public Property Name As String

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Container?.Invalidate()
            End Set
        End Property
    End Class

    Public Class RectangleShape
        Inherits Shape

        Public Property BackColor As Color
        Public Property BackStyle As BackStyle
        Public Property Location As Point
        Public Property Size As Size
    End Class

    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As New List(Of Shape)

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s As Shape In Shapes
                ' A shape is linked to its container only when painted, while PowerPacks' Shapes
                ' collection sets the parent on Add. So a Visible change made before the first
                ' paint triggers no repaint.
                s.Container = Me
                Dim r = TryCast(s, RectangleShape)
                If r Is Nothing OrElse Not r.Visible Then Continue For
                If r.BackStyle = BackStyle.Opaque Then
                    Using brush As New SolidBrush(r.BackColor)
                        e.Graphics.FillRectangle(brush, New Rectangle(r.Location, r.Size))
                    End Using
                End If
                ' The border is always a one-pixel black line, which is the PowerPacks default,
                ' because this stub has no BorderColor, BorderWidth or BorderStyle. FillColor,
                ' FillStyle and CornerRadius are also absent.
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(r.Location, r.Size))
            Next
        End Sub
    End Class

End Namespace
