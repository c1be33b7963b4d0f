' Stand-in for VisualHint.SmartFieldPackEditor.DateTimePack.DateTimePicker: Windows Forms' own
' picker that implements ISupportInitialize, keeps Offset, and takes any date-time text in Text.
Imports System.ComponentModel

Namespace VisualHint.SmartFieldPackEditor.DateTimePack

    Public Class DateTimePicker
        Inherits System.Windows.Forms.DateTimePicker
        Implements ISupportInitialize

        Public Property Offset() As Size

        ''' <summary>
        ''' Setting a date-time text, such as "01/01/2025 12:00:00 AM", sets Value.
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                Me.Value = CDate(value)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
