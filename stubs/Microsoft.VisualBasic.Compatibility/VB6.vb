' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not
' to be had here: only what the window uses.
Namespace VB6
    Public Module Support
        ''' <summary>
        ''' Hands on to Microsoft.VisualBasic's Format.
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function
    End Module

    ''' <summary>
    ''' The control array of labels that the designer builds: each label is given its index.
    ''' </summary>
    Public Class LabelArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_Labels As New Dictionary(Of Short, Label)

        Public Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As Label, ByVal Index As Short)
            m_Labels(Index) = o
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
