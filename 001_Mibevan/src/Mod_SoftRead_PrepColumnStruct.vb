Partial Module Mod_SoftRead_PrepColumnStruct

End Module
