''' <summary>
''' The suite's text box under the name ZendeNo's callers use; the control is
''' Relax_Textbox.Bp_TextBox.
''' </summary>
Public Class Bp_TextBox
    Inherits Relax_Textbox.Bp_TextBox
End Class

''' <summary>
''' The suite's message box under the name ZendeNo's callers use; the form is
''' Relax_MsgBox.Bp_Message_Box.
''' </summary>
Public Class Bp_Message_Box
    Inherits Relax_MsgBox.Bp_Message_Box
End Class

''' <summary>
''' Print settings shared with the programs' bill printing.
''' </summary>
Public Module Common_SL
    Public Prop_Print_Barcode_DeliveryBills As Boolean = False
End Module
