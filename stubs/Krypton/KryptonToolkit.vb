' Stand-in for the Krypton toolkit (ComponentFactory.Krypton.Toolkit), which the package registry
' does not serve. It holds only the types and members that LogicLoader uses: each control is its
' Windows Forms twin, Values.Text and Values.Image act on the control's own Text and Image, a
' StateCommon or StateNormal font sets the control's Font, and palettes and styles are only held.
' Nothing of Krypton's drawing is rebuilt.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace ComponentFactory.Krypton.Toolkit

    Public Enum PaletteModeManager
        ProfessionalSystem
        ProfessionalOffice2003
        Office2010Blue
        Office2010Silver
        Office2010Black
        SparkleBlue
        SparkleOrange
        SparklePurple
    End Enum

    Public Enum LabelStyle
        NormalControl
        BoldPanel
    End Enum

    Public Enum PaletteBackStyle
        PanelClient
        PanelAlternate
    End Enum

    Public Enum PaletteRelativeAlign
        Near
        Center
        Far
    End Enum

    ''' <summary>
    ''' Text, image and extra text of a control. Text and Image are the control's own.
    ''' </summary>
    Public Class KryptonValues
        Private ReadOnly Padre As Control
        Private ReadOnly LeggiImmagine As Func(Of Image)
        Private ReadOnly ScriviImmagine As Action(Of Image)

        Public Sub New(ByVal Padre As Control, ByVal LeggiImmagine As Func(Of Image), ByVal ScriviImmagine As Action(Of Image))
            Me.Padre = Padre
            Me.LeggiImmagine = LeggiImmagine
            Me.ScriviImmagine = ScriviImmagine
        End Sub

        Public Property Text As String
            Get
                Return Padre.Text
            End Get
            Set(ByVal value As String)
                Padre.Text = value
            End Set
        End Property

        Public Property Image As Image
            Get
                Return LeggiImmagine()
            End Get
            Set(ByVal value As Image)
                ScriviImmagine(value)
            End Set
        End Property

        Public Property ExtraText As String
    End Class

    ''' <summary>
    ''' A font here is the control's own font; alignments are only held.
    ''' </summary>
    Public Class PaletteContentText
        Private ReadOnly Padre As Control

        Public Sub New(ByVal Padre As Control)
            Me.Padre = Padre
        End Sub

        Public Property Font As Font
            Get
                Return Padre.Font
            End Get
            Set(ByVal value As Font)
                Padre.Font = value
            End Set
        End Property

        Public Property TextH As PaletteRelativeAlign
        Public Property TextV As PaletteRelativeAlign
    End Class

    Public Class PaletteContent
        Inherits PaletteContentText

        Public Sub New(ByVal Padre As Control)
            MyBase.New(Padre)
            ShortText = New PaletteContentText(Padre)
        End Sub

        Public Property Padding As Padding
        Public ReadOnly Property ShortText As PaletteContentText
    End Class

    Public Class PaletteImage
        Public Property ImageH As PaletteRelativeAlign
        Public Property ImageV As PaletteRelativeAlign
    End Class

    Public Class PaletteElement
        Public Sub New(ByVal Padre As Control)
            Content = New PaletteContent(Padre)
        End Sub

        Public ReadOnly Property Content As PaletteContent
    End Class

    ''' <summary>
    ''' StateCommon and StateNormal of a control.
    ''' </summary>
    Public Class PaletteState
        Inherits PaletteElement

        Public Sub New(ByVal Padre As Control)
            MyBase.New(Padre)
            ' This ShortText, Content.ShortText, Content and the ComboBox and Item contents all
            ' wrap the same control, so a font set on any of them becomes Control.Font and the
            ' last one set wins; in Krypton they are separate fonts for separate parts of the
            ' control.
            ShortText = New PaletteContentText(Padre)
            ComboBox = New PaletteElement(Padre)
            Item = New PaletteElement(Padre)
        End Sub

        Public ReadOnly Property ShortText As PaletteContentText
        Public ReadOnly Property Image As New PaletteImage
        Public ReadOnly Property ComboBox As PaletteElement
        Public ReadOnly Property Item As PaletteElement
    End Class

    Public Class CheckBoxImages
        Public Property CheckedNormal As Image
        Public Property CheckedPressed As Image
        Public Property CheckedTracking As Image
        Public Property UncheckedNormal As Image
        Public Property UncheckedPressed As Image
        Public Property UncheckedTracking As Image
    End Class

    Public Class KryptonForm
        Inherits Form
    End Class

    Public Class KryptonManager
        Inherits Component

        Public Sub New(ByVal Contenitore As IContainer)
            Contenitore.Add(Me)
        End Sub

        Public Property GlobalPaletteMode As PaletteModeManager
    End Class

    Public Class KryptonCheckSet
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(ByVal Contenitore As IContainer)
            Contenitore.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonPanel
        Inherits Panel
        Implements ISupportInitialize

        Public Property PanelBackStyle As PaletteBackStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class KryptonLabel
        Inherits Label

        Public Sub New()
            AutoSize = True
            Values = New KryptonValues(Me, Function() Image, Sub(I) Image = I)
            StateCommon = New PaletteState(Me)
        End Sub

        Public Property LabelStyle As LabelStyle
        Public ReadOnly Property Values As KryptonValues
        Public ReadOnly Property StateCommon As PaletteState
    End Class

    Public Class KryptonLinkLabel
        Inherits LinkLabel

        Public Sub New()
            Values = New KryptonValues(Me, Function() Image, Sub(I) Image = I)
            StateCommon = New PaletteState(Me)
        End Sub

        Public ReadOnly Property Values As KryptonValues
        Public ReadOnly Property StateCommon As PaletteState
    End Class

    Public Class KryptonButton
        Inherits Button

        Public Sub New()
            Values = New KryptonValues(Me, Function() Image, Sub(I) Image = I)
            StateCommon = New PaletteState(Me)
        End Sub

        Public ReadOnly Property Values As KryptonValues
        Public ReadOnly Property StateCommon As PaletteState
    End Class

    Public Class KryptonRadioButton
        Inherits RadioButton

        Public Sub New()
            Values = New KryptonValues(Me, Function() Image, Sub(I) Image = I)
            StateCommon = New PaletteState(Me)
        End Sub

        Public Property LabelStyle As LabelStyle
        Public ReadOnly Property Values As KryptonValues
        Public ReadOnly Property StateCommon As PaletteState
        Public ReadOnly Property Images As New CheckBoxImages
    End Class

    Public Class KryptonCheckBox
        Inherits CheckBox

        Public Sub New()
            Values = New KryptonValues(Me, Function() Image, Sub(I) Image = I)
        End Sub

        Public Property LabelStyle As LabelStyle
        Public ReadOnly Property Values As KryptonValues
    End Class

    Public Class KryptonTextBox
        Inherits TextBox

        Public Sub New()
            StateCommon = New PaletteState(Me)
        End Sub

        Public ReadOnly Property StateCommon As PaletteState
    End Class

    Public Class KryptonComboBox
        Inherits ComboBox
        Implements ISupportInitialize

        Public Sub New()
            StateCommon = New PaletteState(Me)
            ' StateNormal writes the same Control.Font as StateCommon, so whichever is assigned
            ' last wins, whereas Krypton keeps both and lets StateNormal override StateCommon in
            ' the normal state.
            StateNormal = New PaletteState(Me)
        End Sub

        Public ReadOnly Property StateCommon As PaletteState
        Public ReadOnly Property StateNormal As PaletteState

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
