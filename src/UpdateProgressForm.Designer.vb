Partial Class UpdateProgressForm
    Inherits System.Windows.Forms.Form

    Private ReadOnly _bar As System.Windows.Forms.ProgressBar
    Private ReadOnly _label As System.Windows.Forms.Label
End Class
