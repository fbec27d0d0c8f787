' Stand-in for CheckBoxArray of the VB6 compatibility library, which is not to be had here. The
' designer of frmSelectPlots only creates it in its container and initializes it; it holds no boxes.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Public Class CheckBoxArray
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            Container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
