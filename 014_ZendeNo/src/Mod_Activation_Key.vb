''' <summary>
''' Holds one module-level Cls_Hardware_Info instance, created with the module.
''' </summary>
Module Mod_Activation_Key
    Dim myhardinfo As New Cls_Hardware_Info
End Module
