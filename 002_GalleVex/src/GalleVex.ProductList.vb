' Builds the fixed product table m_ProductList, whose entries are addressed by a product number
' from 0 to 255, so a Byte such as _uci can index it directly. One method first resets every
' entry. It then writes one block per known product with a name, a six-character prefix string, a
' reset-time value, a programming data size, an address-width flag, a slot count, and start, end
' and header addresses for four flash slots. Each slot's position inside the address arrays comes
' from ucFLIDX applied to a KPROD_E_FLASH value, not from the order of the statements. With Option
' Strict Off, narrowing conversions in assignments compile without explicit casts.
Option Strict Off
Option Explicit On
Partial Public Class GalleVex
    Implements IDisposable

#Region "ATTRIBUTES"

#End Region 'ATTRIBUTES

#Region "PRIVATE INTERFACE: PRIVATE INITIALIZATION METHODS"

    '========================================================================================
    Private Sub ProductList_Initiate()
        '---------------------------------------------------------------------------------------
        ' Function: Product List Initialization
        '---------------------------------------------------------------------------------------
        ' Inputs: None
        ' Output: None
        '========================================================================================
        Dim _uci As Byte
        ' An Integer counter lets the loop reach 255 and then step to 256 to end, whereas a Byte
        ' counter would overflow on that final step.
        Dim _i As Integer
        'Initialize table to "zero"
        For _i = 0 To 255
            ' The reset must stay ahead of the product blocks, because its ReDim calls replace the
            ' address arrays and would wipe any addresses written earlier. m_ProductList needs at
            ' least 256 elements or this loop throws IndexOutOfRangeException. Only the name, the
            ' prefix and the three arrays are reset, so the other fields of unlisted entries keep
            ' whatever they held before.
            m_ProductList(_i).sName = ""
            ' Unlisted product numbers keep "FFFFFF" as their prefix, while every product written
            ' below uses "001824", so the prefix alone separates filled entries from empty ones.
            m_ProductList(_i).sEUI64_First24b = "FFFFFF"
            ' ReDim with upper bound 3 gives four elements, indices 0 to 3, one per KPROD_E_FLASH
            ' slot set below. Without Preserve, the old contents are dropped and each element
            ' starts at its type's default, which is zero for a numeric type. ucFLIDX must return
            ' a value from 0 to 3 for each slot, or the assignments below throw.
            ReDim m_ProductList(_i).uiS19_Flash_AddressINI(3)
            ' The end-address array has the same four-slot shape, so start index n and end index n
            ' together describe one inclusive range.
            ReDim m_ProductList(_i).uiS19_Flash_AddressFIN(3)
            ' Header addresses use the same slot indexing, and for an unlisted entry all three
            ' arrays stay at zero after this loop.
            ReDim m_ProductList(_i).uiS19_Flash_Header_Address(3)
        Next _i

        '============================================================================================================================
        _uci = 0
        ' Entry 0 is the only listed entry below 160. Every address in it is zero, so it describes
        ' no flash range at all.
        m_ProductList(_uci).sName = "GalleVex"
        ' Every listed product carries this same prefix, so only the index, not the prefix, tells
        ' listed products apart.
        m_ProductList(_uci).sEUI64_First24b = "001824"
        ' In this table the reset-time value follows the address width: entries with 16-bit
        ' addresses use 10, and those with 32-bit addresses use 20.
        m_ProductList(_uci).uiNodeResetTime_ds = 10
        ' All ten listed entries use 32 for the programming data size.
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        ' False marks 16-bit addresses, and every entry with this flag keeps its end addresses at
        ' or below &HFFFF, the largest 16-bit value; for example, entries 161 to 163 end at
        ' &H9FFF.
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = False     '16 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = 1
        'Flash 0 (APP)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H0
        ' These zeros are the same values the ReDim in the loop already left, so entry 0 ends up
        ' with all four slots empty.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H0
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        '============================================================================================================================

        '============================================================================================================================
        _uci = 160
        ' Entry 160 sets the layout that entries 164, 165, 166, 172 and 174 repeat field for
        ' field, with only the name changing; the table has no sharing between entries, so each
        ' copy is edited on its own.
        m_ProductList(_uci).sName = "Flexy2 Online KXP"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        ' This entry uses 20 rather than 10, matching its 32-bit address flag below.
        m_ProductList(_uci).uiNodeResetTime_ds = 20
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        ' True marks 32-bit addresses, and end addresses such as &H17FFF and &H3BFFF exceed
        ' &HFFFF, so they cannot be expressed in 16 bits.
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = True      '32 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H3            ' 3 slots APP_and_Data(Flash) BOOT UPDATE
        'Flash 0 (APP)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        ' The APP range &HC000 to &H17FFF is inclusive, so it holds &H17FFF - &HC000 + 1 = &HC000
        ' bytes, which is 49152. The header address equals the start address.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H17FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        ' The DATA range &H18000 to &H31FFF covers &H1A000 bytes, or 106496. It begins at the
        ' address right after the APP range ends at &H17FFF.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        ' UPDATE spans &H32000 to &H3BFFF, which is &HA000 bytes or 40960, starting directly after
        ' the last DATA address &H31FFF.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H3BFFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 161
        ' Entry 161 puts application and data together in the APP slot alone, while its DATA, BOOT
        ' and UPDATE slots are written as zero.
        m_ProductList(_uci).sName = "CtrlDNI"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 10
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = False     '16 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H2            ' 2 slots APP_and_DATA COMPACTED BOOT UPDATE
        'Flash 0 (APP & DATA) compacted
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H3200
        ' &H9FFF - &H3200 + 1 = &H6E00, so the combined range is 28160 bytes. As in entry 160, the
        ' header sits at the first address of the range.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H9FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H3200
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        ' A zero start and end leave the DATA slot of this entry empty, the same as after the
        ' reset loop.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 162
        ' Entries 162 and 163 share every value except the name. They differ from entry 161 only
        ' in the APP start address, &H1900 instead of &H3200.
        m_ProductList(_uci).sName = "ND125K-KXP"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 10
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = False     '16 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H2            ' 2 slots APP(compacted)_and_Data(Flash) BOOT UPDATE-NO
        'Flash 0 (APP & DATA) compacted
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H1900
        ' The range runs from &H1900 to &H9FFF, so &HA000 - &H1900 = &H8700 bytes, which is 34560.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H9FFF
        ' The header address is not the range start here. It lies inside the range, &H3200 -
        ' &H1900 = &H1900 bytes (6400) after the start.
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H3200
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        ' As in entry 161, only the APP slot holds a range, and the other three slots stay zero.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 163
        ' Entry 163 repeats entry 162 field for field apart from the name.
        m_ProductList(_uci).sName = "Bridge KXP"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 10
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = False     '16 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H2            ' 2 slots APP(compacted)_and_Data(Flash) BOOT UPDATE-NO
        'Flash 0 (APP & DATA) compact
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H1900
        ' The start &H1900 and the header &H3200 differ here just as in entry 162, so code reading
        ' this slot cannot assume the header is at the range start.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H9FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H3200
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H0
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H0
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H0
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 164
        ' Entry 164 copies the entry 160 layout exactly; only the name differs.
        m_ProductList(_uci).sName = "Biomax2 Online KXP"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 20
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = True      '32 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H3            ' 3 slots APP_and_Data(Flash) BOOT UPDATE
        'Flash 0 (APP)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        ' These APP bounds and header match entries 160, 165, 166, 172 and 174.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H17FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H3BFFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 165
        ' Entry 165 is another copy of the 160 layout, with the same four ranges and the same
        ' reset value of 20.
        m_ProductList(_uci).sName = "Kaptio"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 20
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = True      '32 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H3            ' 3 slots APP_and_Data(Flash) BOOT UPDATE
        'Flash 0 (APP)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H17FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H3BFFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 166
        ' Entry 166 again reuses every value of entry 160 except the name.
        m_ProductList(_uci).sName = "Flexy2Plus Online KXP"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 20
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = True      '32 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H3            ' 3 slots APP_and_Data(Flash) BOOT UPDATE
        'Flash 0 (APP)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H17FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H3BFFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 172  'Same as Flexy2
        ' The note on the index holds: apart from the name, entry 172 carries exactly the values
        ' of entry 160.
        m_ProductList(_uci).sName = "Flexy2 Offline KXP"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 20
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = True      '32 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H3            ' 3 slots APP_and_Data(Flash) BOOT UPDATE
        'Flash 0 (APP)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H17FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H3BFFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        '============================================================================================================================
        '
        '============================================================================================================================
        _uci = 174
        ' Entry 174 is the last one written. Product numbers 1 to 159, 167 to 171, 173 and 175 to
        ' 255 keep the empty name and the "FFFFFF" prefix set by the reset loop.
        m_ProductList(_uci).sName = "Lexa"
        m_ProductList(_uci).sEUI64_First24b = "001824"
        m_ProductList(_uci).uiNodeResetTime_ds = 20
        m_ProductList(_uci).uiS19_Flash_ProgInsDataSize = 32
        m_ProductList(_uci).bS19_Flash_ProgAddress32bitNot16bit = True      '32 bit addresses
        m_ProductList(_uci).ucS19_Flash_NumberOfFlashSlots = &H3            ' 3 slots APP_and_Data(Flash) BOOT UPDATE
        'Flash 0 (APP)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &H17FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APP)) = &HC000
        'Flash 1 (DATA)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_APPDATA)) = &H18000
        'Flash 2 (BOOT)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H31FFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_BOOT)) = &H18000
        'Flash 3 (UPDATE)
        m_ProductList(_uci).uiS19_Flash_AddressINI(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        ' This is the final assignment, so when the method returns the table holds ten filled
        ' entries: 0, 160 to 166, 172 and 174.
        m_ProductList(_uci).uiS19_Flash_AddressFIN(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H3BFFF
        m_ProductList(_uci).uiS19_Flash_Header_Address(ucFLIDX(KPROD_E_FLASH.KPROD_FLASH_UPDATE)) = &H32000
        '============================================================================================================================

    End Sub

#End Region 'PRIVATE INITIALIZATION METHODS

End Class
