' Stand-in for the Krypton.Toolkit package, which is not served here. Each Krypton control the
' forms use derives from the matching Windows Forms control, and the Krypton members the forms
' set (Values, StateCommon, Panel) are mapped onto the real control's text, colours and fonts.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Krypton.Toolkit

    Public Enum PaletteMode
        [Global]
    End Enum

    Public Enum PaletteDrawBorders
        Bottom
    End Enum

    Public Enum InheritBool
        Inherit
        [True]
        [False]
    End Enum

    Public Class KryptonManager
        Inherits Component
        ''' <summary>
        ''' The value is only stored and no control reads it, and PaletteMode here has just Global.
        ''' In Krypton, setting GlobalPaletteMode switches the palette that all Krypton controls
        ''' draw with.
        ''' </summary>
        Public Property GlobalPaletteMode As PaletteMode
    End Class

    ''' <summary>A colour, font or flag set on a Krypton state; each change is handed to the owner control.</summary>
    Public Class PaletteValues
        Private ReadOnly _uygula As Action(Of PaletteValues)
        Private _color1 As Color = Color.Empty
        Private _color2 As Color = Color.Empty
        Private _font As Font
        Private _multiLine As InheritBool
        Private _drawBorders As PaletteDrawBorders

        Public Sub New(Optional uygula As Action(Of PaletteValues) = Nothing)
            _uygula = uygula
        End Sub

        ''' <summary>Colour and font set on a text state become the control's ForeColor and Font.</summary>
        Friend Shared Function Metin(c As Control) As Action(Of PaletteValues)
            Return Sub(p)
                       If p.Color1 <> Color.Empty Then c.ForeColor = p.Color1
                       If p.Font IsNot Nothing Then c.Font = p.Font
                   End Sub
        End Function

        ''' <summary>The first colour set on a back state becomes the control's BackColor.</summary>
        Friend Shared Function Arka(c As Control) As Action(Of PaletteValues)
            Return Sub(p) If p.Color1 <> Color.Empty Then c.BackColor = p.Color1
        End Function

        Public Property Color1 As Color
            Get
                Return _color1
            End Get
            Set(value As Color)
                _color1 = value
                _uygula?.Invoke(Me)
            End Set
        End Property

        Public Property Color2 As Color
            Get
                Return _color2
            End Get
            Set(value As Color)
                _color2 = value
                _uygula?.Invoke(Me)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                _uygula?.Invoke(Me)
            End Set
        End Property

        Public Property MultiLine As InheritBool
            Get
                Return _multiLine
            End Get
            Set(value As InheritBool)
                _multiLine = value
                _uygula?.Invoke(Me)
            End Set
        End Property

        Public Property DrawBorders As PaletteDrawBorders
            Get
                Return _drawBorders
            End Get
            Set(value As PaletteDrawBorders)
                _drawBorders = value
                _uygula?.Invoke(Me)
            End Set
        End Property
    End Class

    Public Class PaletteContent
        Inherits PaletteValues
        Public ReadOnly Property ShortText As PaletteValues
        Public ReadOnly Property LongText As PaletteValues

        Public Sub New(Optional icerik As Action(Of PaletteValues) = Nothing, Optional kisaMetin As Action(Of PaletteValues) = Nothing, Optional uzunMetin As Action(Of PaletteValues) = Nothing)
            MyBase.New(icerik)
            ShortText = New PaletteValues(kisaMetin)
            LongText = New PaletteValues(uzunMetin)
        End Sub
    End Class

    ''' <summary>StateCommon of a Krypton control: the parts each control reads are filled in by it.</summary>
    Public Class PaletteState
        Inherits PaletteValues
        Public Property ShortText As PaletteValues
        Public Property Back As PaletteValues
        Public Property Border As PaletteValues
        Public Property Content As PaletteContent
        Public Property DataCell As PaletteState
        Public Property HeaderColumn As PaletteState

        Public Sub New(Optional uygula As Action(Of PaletteValues) = Nothing)
            MyBase.New(uygula)
        End Sub
    End Class

    Public Class KryptonValues
        Private ReadOnly _owner As Control
        Private _extraText As String = ""

        Public Sub New(owner As Control)
            _owner = owner
        End Sub

        Public Property Text As String
            Get
                Return _owner.Text
            End Get
            Set(value As String)
                _owner.Text = value
            End Set
        End Property

        Public Property Heading As String
            Get
                Return _owner.Text
            End Get
            Set(value As String)
                _owner.Text = value
            End Set
        End Property

        ''' <summary>Shown under the text, as Krypton does; ExtraText carries its own line break.</summary>
        Public Property ExtraText As String
            Get
                Return _extraText
            End Get
            Set(value As String)
                _extraText = If(value, "")
                ' The main text moves up to leave the lower half to the extra text.
                If _extraText <> "" AndAlso TypeOf _owner Is ButtonBase Then DirectCast(_owner, ButtonBase).TextAlign = ContentAlignment.TopCenter
                _owner.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A form laid out at the designer's sizes: Mono measures its stand-in for the 8.25 pt default
    ''' font larger than Windows does, and font auto-scaling would push controls past the edges of
    ''' forms whose code sets their size afterwards.
    ''' </summary>
    Public Class KryptonForm
        Inherits Form

        Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        End Sub

        Protected Overrides ReadOnly Property ScaleChildren As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class KryptonPanel
        Inherits Panel
        Implements ISupportInitialize

        Public ReadOnly Property StateCommon As New PaletteState(Sub(p)
                                                                     If p.Color1 <> Color.Empty Then BackColor = p.Color1
                                                                     Invalidate()
                                                                 End Sub)

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            Dim c1 = StateCommon.Color1, c2 = StateCommon.Color2
            If c1 <> Color.Empty AndAlso c2 <> Color.Empty AndAlso c1 <> c2 AndAlso ClientRectangle.Width > 0 AndAlso ClientRectangle.Height > 0 Then
                Using firca As New LinearGradientBrush(ClientRectangle, c1, c2, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(firca, ClientRectangle)
                End Using
            Else
                MyBase.OnPaintBackground(e)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Public ReadOnly Property Panel As New KryptonPanel With {.Dock = DockStyle.Fill}
        Public ReadOnly Property Values As KryptonValues

        Public Sub New()
            Values = New KryptonValues(Me)
            Controls.Add(Panel)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonLabel
        Inherits Label

        Public ReadOnly Property Values As KryptonValues
        Public ReadOnly Property StateCommon As New PaletteState()

        Public Sub New()
            AutoSize = True
            BackColor = Color.Transparent
            Values = New KryptonValues(Me)
            StateCommon.ShortText = New PaletteValues(PaletteValues.Metin(Me))
        End Sub
    End Class

    Public Class KryptonButton
        Inherits Button

        Public ReadOnly Property Values As KryptonValues
        Public ReadOnly Property StateCommon As New PaletteState()

        Public Sub New()
            FlatStyle = FlatStyle.Flat
            UseVisualStyleBackColor = False
            Values = New KryptonValues(Me)
            StateCommon.Back = New PaletteValues(PaletteValues.Arka(Me))
            StateCommon.Border = New PaletteValues(Sub(p) If p.Color1 <> Color.Empty Then FlatAppearance.BorderColor = p.Color1)
            StateCommon.Content = New PaletteContent(kisaMetin:=PaletteValues.Metin(Me), uzunMetin:=Sub(p) Invalidate())
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Values.ExtraText = "" Then Return
            ' Krypton draws the extra text as a second, smaller line under the main text.
            Dim uzun = StateCommon.Content.LongText
            Dim yazi = If(uzun.Font, Font)
            Dim renk = If(uzun.Color1 <> Color.Empty, uzun.Color1, ForeColor)
            Dim alan As New Rectangle(6, Height \ 2, Width - 12, Height \ 2 - 4)
            TextRenderer.DrawText(e.Graphics, Values.ExtraText.Trim(), yazi, alan, renk, TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak)
        End Sub
    End Class

    ''' <summary>A button that stays pressed: a click toggles Checked, and a checked button is drawn framed.</summary>
    Public Class KryptonCheckButton
        Inherits KryptonButton

        Private _checked As Boolean
        Public Event CheckedChanged As EventHandler

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If _checked = value Then Return
                _checked = value
                Invalidate()
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            Checked = Not Checked
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Checked Then
                Using kalem As New Pen(SystemColors.Highlight, 3)
                    e.Graphics.DrawRectangle(kalem, 1, 1, Width - 3, Height - 3)
                End Using
            End If
        End Sub
    End Class

    Public Class KryptonCheckBox
        Inherits CheckBox

        Public ReadOnly Property Values As KryptonValues
        Public ReadOnly Property StateCommon As New PaletteState()

        Public Sub New()
            AutoSize = True
            Values = New KryptonValues(Me)
            StateCommon.ShortText = New PaletteValues(PaletteValues.Metin(Me))
        End Sub
    End Class

    Public Class KryptonTextBox
        Inherits TextBox

        Public ReadOnly Property StateCommon As New PaletteState()

        Public Sub New()
            StateCommon.Back = New PaletteValues(PaletteValues.Arka(Me))
            StateCommon.Content = New PaletteContent(PaletteValues.Metin(Me))
        End Sub
    End Class

    Public Class KryptonRichTextBox
        Inherits RichTextBox

        Public ReadOnly Property StateCommon As New PaletteState()

        Public Sub New()
            StateCommon.Back = New PaletteValues(PaletteValues.Arka(Me))
            StateCommon.Content = New PaletteContent(PaletteValues.Metin(Me))
        End Sub
    End Class

    Public Class KryptonComboBox
        Inherits ComboBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonNumericUpDown
        Inherits NumericUpDown
    End Class

    Public Class KryptonDateTimePicker
        Inherits DateTimePicker
    End Class

    Public Class KryptonDataGridView
        Inherits DataGridView

        Public ReadOnly Property StateCommon As New PaletteState()

        Public Sub New()
            StateCommon.DataCell = New PaletteState()
            ' Only a Font reaches the grid. Colours set on the DataCell or HeaderColumn content
            ' are stored but not applied, whereas Krypton uses them for the cell and header text.
            StateCommon.DataCell.Content = New PaletteContent(Sub(p) If p.Font IsNot Nothing Then DefaultCellStyle.Font = p.Font)
            StateCommon.HeaderColumn = New PaletteState()
            StateCommon.HeaderColumn.Content = New PaletteContent(Sub(p) If p.Font IsNot Nothing Then ColumnHeadersDefaultCellStyle.Font = p.Font)
        End Sub
    End Class

End Namespace
