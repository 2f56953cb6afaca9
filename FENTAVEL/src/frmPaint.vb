''' <summary>
''' The painted data-entry screen that FormsCode.SelectForm opens: a frmDataEntry whose fields are
''' laid out from the dictionary (basPaint).
''' </summary>
Public Class frmPaint
    Inherits frmDataEntry

End Class
