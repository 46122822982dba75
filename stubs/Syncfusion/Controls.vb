' Stand-in for the Syncfusion Windows Forms controls that SyraRia's designer files use: each one is
' the standard control it replaces, with the style properties the designers set kept as plain values.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Syncfusion.Windows.Forms

    Public Enum ButtonAppearance
        Metro
        Office2016
    End Enum

    Public Enum VisualStyle
        Metro
        Office2016
    End Enum

    Public Class ButtonAdv
        Inherits Button

        Public Shadows Property Appearance As ButtonAppearance
        Public Property BeforeTouchSize As Size
        Public Property IsBackStageButton As Boolean
        Public Property UseVisualStyle As Boolean
    End Class

End Namespace

Namespace Syncfusion.Windows.Forms.Tools

    Public Class ComboBoxAdv
        Inherits ComboBox
        Implements ISupportInitialize

        Public Property BeforeTouchSize As Size
        Public Property Border3DStyle As Border3DStyle
        Public Property Style As Syncfusion.Windows.Forms.VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class NumericUpDownExt
        Inherits NumericUpDown

        Public Property BeforeTouchSize As Size
        Public Property BorderColor As Color
        Public Property MetroColor As Color
        Public Property VisualStyle As Syncfusion.Windows.Forms.VisualStyle
    End Class

End Namespace
