''' <summary>
''' Supplies small fixed two-choice option lists, each built from ItemData entries that pair a
''' caption with a numeric code. The codes come from the enums declared here or from integer
''' literals. Every function follows the same pattern: it fills a new list with two entries and
''' returns it. On an exception it shows the message in a MsgBox and returns whatever the list held
''' so far. None of them reads or changes shared state, so they can be called in any order, and each
''' call yields a fresh list.
''' </summary>
Module Mod_BulkUpdate
    ''' <summary>
    ''' Each enum maps its two choices to 0 and 1, with 1 for Yes, Active or Single Selling, so the
    ''' numeric codes stay consistent across all the option lists.
    ''' </summary>
    Enum enum_tax_Taxable
        enum_tax_no = 0
        enum_tax_yes = 1
    End Enum
    Enum enum_tax_inclusove
        enum_tax_no = 0
        enum_Tax_yes = 1
    End Enum
    Enum enum_barcode_print
        enum_barcode_no = 0
        enum_barcode_yes = 1
    End Enum
    Enum enum_allow_neg
        enum_neg_no = 0
        enum_neg_yes = 1
    End Enum
    Enum enum_sellingrate_edit
        enum_rateedit_no = 0
        enum_rateedit_yes = 1
    End Enum
    Enum enum_is_weighable
        enum_weighable_no = 0
        enum_weighable_yes = 1
    End Enum
    ''' <summary>
    ''' Active is declared first but carries 1 and In-Active carries 0, so declaration order does
    ''' not follow numeric order.
    ''' </summary>
    Enum enum_item_status
        enum_active = 1
        enum_inactive = 0
    End Enum
    Enum enum_selling_type
        enum_selling_normal = 0
        enum_selling_single = 1
    End Enum
    Enum enum_allow_loyalty
        enum_loaylty_no = 0
        enum_loaylty_yes = 1
    End Enum

    ''' <summary>
    ''' With no As clause the declared return type is Object, so callers receive the List(Of
    ''' ItemData) typed as Object and must cast it or rely on late binding. Yes is added first, so
    ''' index 0 holds code 1 and index 1 holds code 0.
    ''' </summary>
    Function clistitem_item_taxable()
        Dim cli_taxable As New List(Of ItemData)
        Try
            With cli_taxable
                .Add(New ItemData("Yes", enum_tax_Taxable.enum_tax_yes))
                .Add(New ItemData("No", enum_tax_Taxable.enum_tax_no))
            End With
            clistitem_item_taxable = cli_taxable
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_taxable = cli_taxable
    End Function
    ''' <summary>
    ''' Same shape as the taxable list, with the inclusive codes Yes 1 and No 0.
    ''' </summary>
    Function clistitem_item_Inclusive()
        Dim cli_Inclusive As New List(Of ItemData)
        Try
            With cli_Inclusive
                .Add(New ItemData("Yes", enum_tax_inclusove.enum_Tax_yes))
                .Add(New ItemData("No", enum_tax_inclusove.enum_tax_no))
            End With
            clistitem_item_Inclusive = cli_Inclusive
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_Inclusive = cli_Inclusive
    End Function
    Function clistitem_item_barcodeprint()
        Dim cli_barcodeprint As New List(Of ItemData)
        Try
            With cli_barcodeprint
                .Add(New ItemData("Yes", enum_barcode_print.enum_barcode_yes))
                .Add(New ItemData("No", enum_barcode_print.enum_barcode_no))
            End With
            clistitem_item_barcodeprint = cli_barcodeprint
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_barcodeprint = cli_barcodeprint
    End Function
    Function clistitem_item_negative()
        Dim cli_item_negative As New List(Of ItemData)
        Try
            With cli_item_negative
                .Add(New ItemData("Yes", enum_allow_neg.enum_neg_yes))
                .Add(New ItemData("No", enum_allow_neg.enum_neg_no))
            End With
            clistitem_item_negative = cli_item_negative
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_negative = cli_item_negative
    End Function
    ''' <summary>
    ''' Same pattern, using the selling-rate-edit codes Yes 1 and No 0.
    ''' </summary>
    Function clistitem_item_rateedit()
        Dim cli_item_roundoff As New List(Of ItemData)
        Try
            With cli_item_roundoff
                .Add(New ItemData("Yes", enum_sellingrate_edit.enum_rateedit_yes))
                .Add(New ItemData("No", enum_sellingrate_edit.enum_rateedit_no))
            End With
            clistitem_item_rateedit = cli_item_roundoff
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_rateedit = cli_item_roundoff
    End Function
    Function clistitem_item_weighable()
        Dim cli_is_weighable As New List(Of ItemData)
        Try
            With cli_is_weighable
                .Add(New ItemData("Yes", enum_is_weighable.enum_weighable_yes))
                .Add(New ItemData("No", enum_is_weighable.enum_weighable_no))
            End With
            clistitem_item_weighable = cli_is_weighable
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_weighable = cli_is_weighable
    End Function
    ''' <summary>
    ''' The captions here are Active and In-Active rather than Yes and No, but the list still puts
    ''' code 1 first.
    ''' </summary>
    Function clistitem_item_active_Status()
        Dim cli_activeStatus As New List(Of ItemData)
        Try
            With cli_activeStatus
                .Add(New ItemData("Active", enum_item_status.enum_active))
                .Add(New ItemData("In-Active", enum_item_status.enum_inactive))
            End With
            clistitem_item_active_Status = cli_activeStatus
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_active_Status = cli_activeStatus
    End Function
    ''' <summary>
    ''' Single Selling is listed before Regular, so index 0 carries code 1 and index 1 carries code
    ''' 0, matching the Yes-first order of the other lists.
    ''' </summary>
    Function clistitem_item_sellingtype()
        Dim cli_sellingtype As New List(Of ItemData)
        Try
            With cli_sellingtype
                .Add(New ItemData("Single Selling", enum_selling_type.enum_selling_single))
                .Add(New ItemData("Regular", enum_selling_type.enum_selling_normal))
            End With
            clistitem_item_sellingtype = cli_sellingtype
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_sellingtype = cli_sellingtype
    End Function
    Function clistitem_item_loyalty()
        Dim cli_item_loyalty As New List(Of ItemData)
        Try
            With cli_item_loyalty
                .Add(New ItemData("Yes", enum_allow_loyalty.enum_loaylty_yes))
                .Add(New ItemData("No", enum_allow_loyalty.enum_loaylty_no))
            End With
            clistitem_item_loyalty = cli_item_loyalty
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_loyalty = cli_item_loyalty
    End Function
    ''' <summary>
    ''' Uses literal codes, 1 for Perc and 2 for Amt, rather than an enum, and this list has no 0
    ''' value, unlike every other list here.
    ''' </summary>
    Function clistitem_item_DiscType()
        Dim c_itemtype As New List(Of ItemData)
        Try
            With c_itemtype
                .Add(New ItemData("Perc", 1))
                .Add(New ItemData("Amt", 2))
            End With
            clistitem_item_DiscType = c_itemtype
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_DiscType = c_itemtype
    End Function
    ''' <summary>
    ''' Literal 1 and 0 follow the same 1-for-Yes convention as the enums above, with Yes first.
    ''' </summary>
    Function clistitem_item_Ecommerce()
        Dim c_itemtype As New List(Of ItemData)
        Try
            With c_itemtype
                .Add(New ItemData("Yes", 1))
                .Add(New ItemData("No", 0))
            End With
            clistitem_item_Ecommerce = c_itemtype
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_Ecommerce = c_itemtype
    End Function
    ''' <summary>
    ''' Identical in content to the Ecommerce list: Yes 1 first, then No 0.
    ''' </summary>
    Function clistitem_item_allow_Discount()
        Dim c_itemtype As New List(Of ItemData)
        Try
            With c_itemtype
                .Add(New ItemData("Yes", 1))
                .Add(New ItemData("No", 0))
            End With
            clistitem_item_allow_Discount = c_itemtype
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        clistitem_item_allow_Discount = c_itemtype
    End Function

End Module
