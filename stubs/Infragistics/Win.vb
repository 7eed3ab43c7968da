' Stand-in for Infragistics.Win (no registry serves it): appearances, conditions, value lists and UI elements,
' kept as plain values; the look is plain Windows Forms. Only the members SyveRen calls.
Imports System.Text.RegularExpressions

Namespace Infragistics.Shared
    Public Class ResourceCustomizer
        Private ReadOnly _strings As New Dictionary(Of String, String)
        Public Sub SetCustomizedString(ByVal name As String, ByVal value As String)
            _strings(name) = value
        End Sub
        Public Function GetCustomizedString(ByVal name As String) As String
            Dim s As String = Nothing
            _strings.TryGetValue(name, s)
            Return s
        End Function
    End Class

    ''' <summary>A settings object that a caller can tag.</summary>
    <Serializable> Public Class SubObjectBase
        Public Property Tag As Object
    End Class

    Public Class DisposableObject
        ''' <summary>Copies an object through binary serialization.</summary>
        Public Shared Function CloneSerializableObject(ByVal obj As Object, ByVal binder As System.Runtime.Serialization.SerializationBinder) As Object
            If obj Is Nothing Then Return Nothing
            Dim f As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            If binder IsNot Nothing Then f.Binder = binder
            Using ms As New IO.MemoryStream
                f.Serialize(ms, obj)
                ms.Position = 0
                Return f.Deserialize(ms)
            End Using
        End Function
    End Class
End Namespace

Namespace Infragistics.Win
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum
    Public Enum HAlign
        [Default]
        Left
        Center
        Right
    End Enum
    Public Enum VAlign
        [Default]
        Top
        Middle
        Bottom
    End Enum
    Public Enum GradientStyle
        [Default]
        None
        Vertical
        VerticalBump
        Horizontal
    End Enum
    Public Enum GradientAlignment
        [Default]
        Element
        Container
        Form
    End Enum
    Public Enum ImageBackgroundStyle
        [Default]
        Centered
        Stretched
        Tiled
        OnBorders
    End Enum
    Public Enum ScaleImage
        [Default]
        Never
        Always
        OnlyWhenNeeded
    End Enum
    <Flags> Public Enum AppearancePropFlags
        None = 0
        ForeColor = 1
        BackColor = 2
        FontData = 4
        TextHAlign = 8
        TextVAlign = 16
        Image = 32
        AllRender = &HFFFF
    End Enum
    Public Enum UIElementBorderStyle
        [Default]
        None
        Solid
    End Enum
    Public Enum UIElementButtonStyle
        [Default]
        Flat
        Button
        ButtonSoft
        Borderless
    End Enum
    Public Enum EmbeddableElementDisplayStyle
        [Default]
        Standard
        Office2007
    End Enum

    Public Class FontData
        Public Property Bold As DefaultableBoolean
        Public Property Italic As DefaultableBoolean
        Public Property Underline As DefaultableBoolean
        Public Property Strikeout As DefaultableBoolean
        Public Property BoldAsString As String
            Get
                Return Bold.ToString
            End Get
            Set(value As String)
                Bold = CType([Enum].Parse(GetType(DefaultableBoolean), value), DefaultableBoolean)
            End Set
        End Property
        Public Property Name As String
        Public Property SizeInPoints As Single
        Public Sub Reset()
            Bold = DefaultableBoolean.Default : Italic = DefaultableBoolean.Default : Underline = DefaultableBoolean.Default
            Name = Nothing : SizeInPoints = 0
        End Sub
        ''' <summary>The font these settings give on top of a base font.</summary>
        Public Function ApplyTo(ByVal baseFont As Font) As Font
            Dim st As FontStyle = baseFont.Style
            If Bold = DefaultableBoolean.True Then st = st Or FontStyle.Bold Else If Bold = DefaultableBoolean.False Then st = st And Not FontStyle.Bold
            If Italic = DefaultableBoolean.True Then st = st Or FontStyle.Italic
            If Underline = DefaultableBoolean.True Then st = st Or FontStyle.Underline
            Return New Font(If(String.IsNullOrEmpty(Name), baseFont.FontFamily.Name, Name), If(SizeInPoints > 0, SizeInPoints, baseFont.SizeInPoints), st)
        End Function
    End Class

    ''' <summary>Appearance settings, kept as values; Changed is raised on every change.</summary>
    <Serializable> Public Class Appearance
        Public Event Changed As EventHandler
        Private _backColor As Color = Color.Empty, _backColor2 As Color = Color.Empty, _foreColor As Color = Color.Empty, _borderColor As Color = Color.Empty
        Private _image As Object, _imageBackground As Image
        Private _textH As HAlign, _textV As VAlign
        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value : OnChanged()
            End Set
        End Property
        Public Property BackColor2 As Color
            Get
                Return _backColor2
            End Get
            Set(value As Color)
                _backColor2 = value : OnChanged()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value : OnChanged()
            End Set
        End Property
        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value : OnChanged()
            End Set
        End Property
        Public Property Image As Object
            Get
                Return _image
            End Get
            Set(value As Object)
                _image = value : OnChanged()
            End Set
        End Property
        Public Property ImageBackground As Image
            Get
                Return _imageBackground
            End Get
            Set(value As Image)
                _imageBackground = value : OnChanged()
            End Set
        End Property
        Public Property TextHAlign As HAlign
            Get
                Return _textH
            End Get
            Set(value As HAlign)
                _textH = value : OnChanged()
            End Set
        End Property
        Public Property TextVAlign As VAlign
            Get
                Return _textV
            End Get
            Set(value As VAlign)
                _textV = value : OnChanged()
            End Set
        End Property
        Public Property TextHAlignAsString As String
            Get
                Return _textH.ToString
            End Get
            Set(value As String)
                TextHAlign = CType([Enum].Parse(GetType(HAlign), value), HAlign)
            End Set
        End Property
        Public Property TextVAlignAsString As String
            Get
                Return _textV.ToString
            End Get
            Set(value As String)
                TextVAlign = CType([Enum].Parse(GetType(VAlign), value), VAlign)
            End Set
        End Property
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property ImageBackgroundStyle As ImageBackgroundStyle
        Public Property ImageHAlign As HAlign
        Public Property ImageVAlign As VAlign
        Public Property StyleResourceName As String
        Public Property ThemedElementAlpha As Integer
        Public Property FontData As New FontData
        ''' <summary>The settings as resolved values.</summary>
        Public ReadOnly Property Data As AppearanceData
            Get
                Dim d As New AppearanceData With {.BackColor = _backColor, .ForeColor = _foreColor, .TextHAlign = _textH, .TextVAlign = _textV, .Image = _image}
                d.FontData = FontData
                Return d
            End Get
        End Property
        Public Sub New()
        End Sub
        ''' <summary>
        ''' The key argument is ignored here and nothing keeps it, unlike the Infragistics
        ''' constructor, which uses it as the appearance's Key.
        ''' </summary>
        Public Sub New(ByVal key As String)
        End Sub
        Public Sub Reset()
            _backColor = Color.Empty : _backColor2 = Color.Empty : _foreColor = Color.Empty : _borderColor = Color.Empty
            _image = Nothing : _imageBackground = Nothing : _textH = HAlign.Default : _textV = VAlign.Default
            BackGradientStyle = GradientStyle.Default : ImageBackgroundStyle = ImageBackgroundStyle.Default : StyleResourceName = Nothing
            FontData.Reset()
            OnChanged()
        End Sub
        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        ''' <summary>Applies the colours, image and alignment to a plain control.</summary>
        Friend Sub ApplyTo(ByVal c As Control)
            If Not _backColor.IsEmpty Then c.BackColor = _backColor
            If Not _foreColor.IsEmpty Then c.ForeColor = _foreColor
            If _imageBackground IsNot Nothing Then
                c.BackgroundImage = _imageBackground
                c.BackgroundImageLayout = If(ImageBackgroundStyle = ImageBackgroundStyle.Stretched, ImageLayout.Stretch, ImageLayout.Center)
            End If
            Dim lbl = TryCast(c, Label)
            If lbl IsNot Nothing Then
                If TypeOf _image Is Image Then lbl.Image = CType(_image, Image)
                Dim row As Integer = If(_textV = VAlign.Top, 0, If(_textV = VAlign.Bottom, 2, 1))
                Dim col As Integer = If(_textH = HAlign.Center, 1, If(_textH = HAlign.Right, 2, 0))
                lbl.TextAlign = CType(CInt(2 ^ (row * 4 + col)), ContentAlignment)
            End If
        End Sub
    End Class

    Public Structure AppearanceData
        Public ForeColor As Color
        Public BackColor As Color
        Public TextHAlign As HAlign
        Public TextVAlign As VAlign
        Public Image As Object
        Private _fontData As FontData
        Public Property FontData As FontData
            Get
                If _fontData Is Nothing Then _fontData = New FontData
                Return _fontData
            End Get
            Set(value As FontData)
                _fontData = value
            End Set
        End Property
        Public ReadOnly Property HasFontData As Boolean
            Get
                Return _fontData IsNot Nothing AndAlso (_fontData.Name IsNot Nothing OrElse _fontData.SizeInPoints > 0 OrElse _fontData.Bold <> DefaultableBoolean.Default OrElse _fontData.Italic <> DefaultableBoolean.Default OrElse _fontData.Underline <> DefaultableBoolean.Default OrElse _fontData.Strikeout <> DefaultableBoolean.Default)
            End Get
        End Property
    End Structure

    Public Class ConditionValueAppearance
        Private ReadOnly _items As New List(Of KeyValuePair(Of ICondition, Appearance))
        Public Sub Add(ByVal condition As ICondition, ByVal appearance As Appearance)
            _items.Add(New KeyValuePair(Of ICondition, Appearance)(condition, appearance))
        End Sub
        ''' <summary>The appearance of the first condition that matches the value.</summary>
        Public Function GetAppearance(ByVal value As Object, ByVal context As IConditionContextProvider) As Appearance
            For Each it In _items
                If it.Key.Matches(value, context) Then Return it.Value
            Next
            Return Nothing
        End Function
    End Class

#Region "Conditions"
    Public Interface IConditionContextProvider
        Function GetValue(ByVal key As String) As Object
    End Interface

    Public Interface ICondition
        Inherits ICloneable
        Function Matches(ByVal value As Object, ByVal contextProvider As IConditionContextProvider) As Boolean
        Event PropertyChanged As EventHandler
    End Interface

    Public Enum ConditionOperator
        Equals
        NotEquals
        GreaterThan
        GreaterThanOrEqualTo
        LessThan
        LessThanOrEqualTo
        [Like]
        Match
        Matches = Match
        DoesNotMatch
        Contains
        DoesNotContain
        StartsWith
        EndsWith
    End Enum

    <Serializable> Public Class OperatorCondition
        Implements ICondition
        Public Event PropertyChanged As EventHandler Implements ICondition.PropertyChanged
        Public Property [Operator] As ConditionOperator
        Public Property CompareValue As Object
        Public Property CaseSensitive As Boolean
        Public Sub New()
        End Sub
        Public Sub New(ByVal op As ConditionOperator, ByVal compareValue As Object)
            [Operator] = op
            Me.CompareValue = compareValue
        End Sub
        Public Sub New(ByVal op As ConditionOperator, ByVal compareValue As Object, ByVal caseSensitive As Boolean)
            Me.New(op, compareValue)
            Me.CaseSensitive = caseSensitive
        End Sub
        Public Sub New(ByVal op As ConditionOperator, ByVal compareValue As Object, ByVal caseSensitive As Boolean, ByVal valueType As Type)
            Me.New(op, compareValue, caseSensitive)
        End Sub
        Public Function Matches(ByVal value As Object, ByVal contextProvider As IConditionContextProvider) As Boolean Implements ICondition.Matches
            Dim v As String = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            Dim c As String = If(CompareValue Is Nothing OrElse IsDBNull(CompareValue), "", CompareValue.ToString)
            Dim cmp As StringComparison = If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Select Case [Operator]
                Case ConditionOperator.Match : Return Regex.IsMatch(v, c)
                Case ConditionOperator.DoesNotMatch : Return Not Regex.IsMatch(v, c)
                Case ConditionOperator.Contains : Return v.IndexOf(c, cmp) >= 0
                Case ConditionOperator.DoesNotContain : Return v.IndexOf(c, cmp) < 0
                Case ConditionOperator.StartsWith : Return v.StartsWith(c, cmp)
                Case ConditionOperator.EndsWith : Return v.EndsWith(c, cmp)
                Case ConditionOperator.[Like] : Return v Like c
            End Select
            Dim r As Integer = Compare(value, CompareValue, cmp)
            Select Case [Operator]
                Case ConditionOperator.Equals : Return r = 0
                Case ConditionOperator.NotEquals : Return r <> 0
                Case ConditionOperator.GreaterThan : Return r > 0
                Case ConditionOperator.GreaterThanOrEqualTo : Return r >= 0
                Case ConditionOperator.LessThan : Return r < 0
                Case Else : Return r <= 0
            End Select
        End Function
        ''' <summary>Numbers and dates compare by value, anything else as text.</summary>
        Friend Shared Function Compare(ByVal a As Object, ByVal b As Object, ByVal cmp As StringComparison) As Integer
            If a Is Nothing OrElse IsDBNull(a) Then a = ""
            If b Is Nothing OrElse IsDBNull(b) Then b = ""
            If TypeOf a Is Date OrElse TypeOf b Is Date Then
                If IsDate(a) AndAlso IsDate(b) Then Return CDate(a).CompareTo(CDate(b))
            ElseIf IsNumeric(a) AndAlso IsNumeric(b) AndAlso Not (TypeOf a Is String AndAlso TypeOf b Is String) Then
                Return CDec(a).CompareTo(CDec(b))
            End If
            Return String.Compare(a.ToString, b.ToString, cmp)
        End Function
        Public Function Clone() As Object Implements ICloneable.Clone
            Return New OperatorCondition([Operator], CompareValue, CaseSensitive)
        End Function
    End Class

    <Serializable> Public Class RangeCondition
        Implements ICondition
        Public Event PropertyChanged As EventHandler Implements ICondition.PropertyChanged
        Public Property MinimumValue As Object
        Public Property MaximumValue As Object
        Public Property ValueType As Type
        Public Sub New(ByVal minimumValue As Object, ByVal maximumValue As Object, ByVal valueType As Type)
            Me.MinimumValue = minimumValue
            Me.MaximumValue = maximumValue
            Me.ValueType = valueType
        End Sub
        Public Function Matches(ByVal value As Object, ByVal contextProvider As IConditionContextProvider) As Boolean Implements ICondition.Matches
            Dim v As Object
            Try
                v = Convert.ChangeType(value, ValueType)
            Catch
                Return False
            End Try
            Return OperatorCondition.Compare(v, MinimumValue, StringComparison.Ordinal) >= 0 AndAlso OperatorCondition.Compare(v, MaximumValue, StringComparison.Ordinal) <= 0
        End Function
        Public Function Clone() As Object Implements ICloneable.Clone
            Return New RangeCondition(MinimumValue, MaximumValue, ValueType)
        End Function
    End Class

    ''' <summary>A formula over a row's columns: "[Column] = 'text'" or "[Column] = number", joined by AND/OR.</summary>
    Public Class FormulaCondition
        Implements ICondition
        Public Event PropertyChanged As EventHandler Implements ICondition.PropertyChanged
        Public Property Formula As String
        Public Property Context As Object
        Public Sub New(ByVal context As Object, ByVal formula As String)
            Me.Context = context
            Me.Formula = formula
        End Sub
        ''' <summary>contextProvider gives the values of the bracketed columns.</summary>
        Public Function Matches(ByVal value As Object, ByVal contextProvider As IConditionContextProvider) As Boolean Implements ICondition.Matches
            Dim expr As String = Regex.Replace(Formula, "\[([^\]]+)\]", Function(m) Literal(If(contextProvider Is Nothing, value, contextProvider.GetValue(m.Groups(1).Value))))
            Dim t As New DataTable
            Return CBool(t.Compute(expr, ""))
        End Function
        Private Shared Function Literal(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return "''"
            If TypeOf v Is String Then Return "'" & v.ToString.Replace("'", "''") & "'"
            Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        End Function
        Public Function Clone() As Object Implements ICloneable.Clone
            Return New FormulaCondition(Context, Formula)
        End Function
    End Class
#End Region

#Region "Value lists"
    Public Class ValueListItem
        Public Property DataValue As Object
        Public Property DisplayText As String
        Public Property Tag As Object
        Public Property Appearance As New Appearance
        Public Sub New()
        End Sub
        Public Sub New(ByVal dataValue As Object, ByVal displayText As String)
            Me.DataValue = dataValue
            Me.DisplayText = displayText
        End Sub
        Public Overrides Function ToString() As String
            Return If(DisplayText, Convert.ToString(DataValue))
        End Function
    End Class

    ''' <summary>Walks a list, typed by the class that inherits it.</summary>
    Public Class ListEnumerator(Of T)
        Implements IEnumerator
        Private ReadOnly _items As IList
        Private _i As Integer = -1
        Public Sub New(ByVal items As IList)
            _items = items
        End Sub
        Public ReadOnly Property Current As T
            Get
                Return CType(_items(_i), T)
            End Get
        End Property
        Private ReadOnly Property CurrentObj As Object Implements IEnumerator.Current
            Get
                Return _items(_i)
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            _i += 1
            Return _i < _items.Count
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            _i = -1
        End Sub
    End Class

    Public Class ValueListItemEnumerator
        Inherits ListEnumerator(Of ValueListItem)
        Public Sub New(ByVal items As IList)
            MyBase.New(items)
        End Sub
    End Class

    Public Class ValueList
        Private ReadOnly _items As ValueListItemsCollection
        Public Sub New(ByVal items As ValueListItemsCollection)
            _items = items
        End Sub
        Public Function FindByDataValue(ByVal dataValue As Object) As ValueListItem
            Return _items.FirstOrDefault(Function(i) Object.Equals(i.DataValue, dataValue))
        End Function
    End Class

    Public Class ValueListItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ValueListItem)
        Public ReadOnly Property ValueList As ValueList
            Get
                Return New ValueList(Me)
            End Get
        End Property
        Public Overloads Function Add(ByVal dataValue As Object, ByVal displayText As String) As ValueListItem
            Dim it As New ValueListItem(dataValue, displayText)
            Add(it)
            Return it
        End Function
        Public Overloads Function Add(ByVal dataValue As Object) As ValueListItem
            Return Add(dataValue, Convert.ToString(dataValue))
        End Function
        Public Sub AddRange(ByVal items As ValueListItem())
            For Each it In items
                Add(it)
            Next
        End Sub
        Public Shadows Function GetEnumerator() As ValueListItemEnumerator
            Return New ValueListItemEnumerator(Me)
        End Function
    End Class
#End Region

#Region "UI elements"
    ''' <summary>An element of a control's drawn element tree.</summary>
    Public Class UIElement
        Private ReadOnly _children As New UIElementsCollection
        Public Property Parent As UIElement
        Public Property Rect As Rectangle
        Public Property Control As Control
        Public Sub New(ByVal parent As UIElement)
            Me.Parent = parent
            If parent IsNot Nothing Then Control = parent.Control
        End Sub
        Public ReadOnly Property ChildElements As UIElementsCollection
            Get
                Return _children
            End Get
        End Property
        Public Overridable Sub Draw(ByVal g As Graphics)
            For Each c As UIElement In _children
                c.Draw(g)
            Next
        End Sub
        Public Function GetDescendant(ByVal type As Type) As UIElement
            For Each c As UIElement In _children
                If type.IsInstanceOfType(c) Then Return c
                Dim d = c.GetDescendant(type)
                If d IsNot Nothing Then Return d
            Next
            Return Nothing
        End Function
    End Class

    Public Class UIElementsCollection
        Inherits ArrayList
        Public Shadows Function GetEnumerator() As UIElementEnumerator
            Return New UIElementEnumerator(Me)
        End Function
        Public Class UIElementEnumerator
            Inherits ListEnumerator(Of Object)
            Public Sub New(ByVal list As UIElementsCollection)
                MyBase.New(list)
            End Sub
        End Class
    End Class

    Public Class ImageUIElement
        Inherits UIElement
        Public Property Image As Image
        Public Property CenterImage As Boolean
        Public Sub New(ByVal parent As UIElement, ByVal image As Image)
            MyBase.New(parent)
            Me.Image = image
        End Sub
        Public Overrides Sub Draw(ByVal g As Graphics)
            If Image IsNot Nothing Then g.DrawImage(Image, Rect)
        End Sub
    End Class

    Public Class TextUIElement
        Inherits UIElement
        Public Property Text As String
        Public Sub New(ByVal parent As UIElement, ByVal text As String)
            MyBase.New(parent)
            Me.Text = text
        End Sub
        Protected Overridable Sub InitAppearance(ByRef appearance As AppearanceData, ByRef requestedProps As AppearancePropFlags)
        End Sub
        Public Overrides Sub Draw(ByVal g As Graphics)
            Dim app As New AppearanceData With {.ForeColor = Color.Black, .FontData = New FontData}
            InitAppearance(app, AppearancePropFlags.AllRender)
            Dim baseFont As Font = If(Control IsNot Nothing, Control.Font, SystemFonts.DefaultFont)
            Using f = app.FontData.ApplyTo(baseFont), b As New SolidBrush(If(app.ForeColor.IsEmpty, Color.Black, app.ForeColor))
                g.DrawString(If(Text, ""), f, b, Rect)
            End Using
        End Sub
    End Class

    Public Interface IUIElementCreationFilter
        Sub AfterCreateChildElements(ByVal parent As UIElement)
        Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean
    End Interface

    Public Class UIElementEventArgs
        Inherits EventArgs
        Public Property Element As UIElement
        Public Sub New(ByVal element As UIElement)
            Me.Element = element
        End Sub
    End Class
    Public Delegate Sub UIElementEventHandler(ByVal sender As Object, ByVal e As UIElementEventArgs)
#End Region
End Namespace

Namespace Infragistics.Win.AppStyling
    Public Enum RoleState
        Normal
    End Enum
    ''' <summary>No styling engine: a style set is a name, and its roles resolve nothing.</summary>
    Public Class UIRole
        Public ReadOnly Property Name As String
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        Public Sub ResolveAppearance(ByRef appearance As AppearanceData, ByRef requestedProps As AppearancePropFlags, ByVal state As RoleState)
        End Sub
    End Class
    Public Class StyleManager
        Private ReadOnly _name As String
        Private Sub New(ByVal name As String)
            _name = name
        End Sub
        Public Shared Function FromName(ByVal name As String) As StyleManager
            Return New StyleManager(name)
        End Function
        Public Function GetRole(ByVal componentRole As Object, ByVal roleName As String) As UIRole
            Return New UIRole(roleName)
        End Function
    End Class
End Namespace

Namespace Infragistics.Win.Resources
    Public Module Resources
        Public ReadOnly Customizer As New Infragistics.Shared.ResourceCustomizer
    End Module
End Namespace
