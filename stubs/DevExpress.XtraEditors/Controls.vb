' Stand-in for DevExpress.XtraEditors (a commercial control suite not to be had here):
' SimpleButton and LabelControl as thin Windows Forms controls.
Namespace DevExpress.XtraEditors

    Public Class SimpleButton
        Inherits System.Windows.Forms.Button
    End Class

    ''' <summary>Sizes itself to its text, as the real label does.</summary>
    Public Class LabelControl
        Inherits System.Windows.Forms.Label

        Public Sub New()
            AutoSize = True
        End Sub
    End Class

End Namespace
