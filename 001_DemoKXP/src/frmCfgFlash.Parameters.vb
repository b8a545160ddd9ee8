' Holds part of a Windows Forms form that edits up to 63 numbered parameters, each shown as a
' label, an edit box and a write button whose names end in the parameter number. Three Select Case
' lookups turn a parameter number into the matching control, so code can work with a row by its
' number instead of by its name. Each edit box from 1 to 63 raises TextChanged into a small
' handler that passes its own number to RefDifCfg. RefDifCfg compares the typed number with the
' two hex digits stored for that parameter in the page string chosen by the selected tab. The
' result shows only as the box's text color: black for a match, red for a difference or a failed
' comparison. The lookups and the handlers must agree on the 1 to 63 numbering, because RefDifCfg
' relies on the lookup to find the box it recolors.
Partial Public Class frmCfgFlash
    Inherits System.Windows.Forms.Form

    ' Variable

    Public WithEvents lParCfg_48 As System.Windows.Forms.Label
    ''' <summary>
    ''' These labels are what GetParLabel returns for the numbers 48 to 52. A label, an edit box and
    ''' a write button belong to the same parameter row when their names end in the same two digits.
    ''' </summary>
    Public WithEvents lParCfg_49 As System.Windows.Forms.Label
    Public WithEvents lParCfg_50 As System.Windows.Forms.Label
    Public WithEvents lParCfg_51 As System.Windows.Forms.Label
    Public WithEvents lParCfg_52 As System.Windows.Forms.Label
    ''' <summary>
    ''' The edit boxes are declared WithEvents because the TextChanged handlers below attach to them
    ''' through Handles clauses. Removing WithEvents from any of them stops that box's handler from
    ''' compiling. Assigning a different TextBox to one of these Public fields moves the Handles
    ''' wiring to the new object, because VB detaches and reattaches handlers when a WithEvents
    ''' field is assigned.
    ''' </summary>
    Public WithEvents eParCfg_45 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_46 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_47 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_48 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_49 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_50 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Box 43 is returned by GetParEditBox for the number 43 wherever it is declared. Lookups go by
    ''' the number in the name, not by the order of these declarations.
    ''' </summary>
    Public WithEvents eParCfg_43 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_51 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_52 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_44 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The write buttons are WithEvents so that their events can be bound with Handles clauses.
    ''' GetParWrite returns each one for the number in its name.
    ''' </summary>
    Public WithEvents cmdSetCfg_45 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_46 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_47 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_48 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_49 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_50 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_51 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_52 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_43 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_44 As System.Windows.Forms.Button
    ''' <summary>
    ''' The labels, boxes and buttons for 41 and 42 follow the same naming rule, so GetParLabel,
    ''' GetParEditBox and GetParWrite return them for the numbers 41 and 42.
    ''' </summary>
    Public WithEvents lParCfg_41 As System.Windows.Forms.Label
    Public WithEvents lParCfg_42 As System.Windows.Forms.Label
    Public WithEvents eParCfg_41 As System.Windows.Forms.TextBox
    Public WithEvents eParCfg_42 As System.Windows.Forms.TextBox
    Public WithEvents cmdSetCfg_41 As System.Windows.Forms.Button
    Public WithEvents cmdSetCfg_42 As System.Windows.Forms.Button
    ''' <summary>
    ''' Row 11's label and button appear here. GetParLabel(11) and GetParWrite(11) return them.
    ''' </summary>
    Public WithEvents lParCfg_11 As System.Windows.Forms.Label
    Public WithEvents cmdSetCfg_11 As System.Windows.Forms.Button

    ''' <summary>
    ''' Maps a parameter number to its edit box. Only 1 to 63 are mapped. 0 and 64 to 255 return
    ''' Nothing, so a caller that uses the result without checking it will throw.
    ''' </summary>
    Private Function GetParEditBox(ByVal ucNumParam As Byte) As TextBox
        ' The argument is a Byte, so a caller holding an Integer converts it on the way in. VB's
        ' checked conversion throws OverflowException for values above 255 or below 0 before this
        ' Select runs.
        Select Case ucNumParam
            Case 1
                ' Case n returns the box whose name ends in the same two digits. RefDifCfg relies
                ' on that pairing to match box n with characters 2n-1 and 2n of the page string.
                Return eParCfg_01
            Case 2
                Return eParCfg_02
            Case 3
                Return eParCfg_03
            Case 4
                Return eParCfg_04
            Case 5
                Return eParCfg_05
            Case 6
                Return eParCfg_06
            Case 7
                Return eParCfg_07
            Case 8
                Return eParCfg_08
            Case 9
                Return eParCfg_09
            Case 10
                Return eParCfg_10
            Case 11
                Return eParCfg_11
            Case 12
                Return eParCfg_12
            Case 13
                Return eParCfg_13
            Case 14
                Return eParCfg_14
            Case 15
                Return eParCfg_15
            Case 16
                Return eParCfg_16
            Case 17
                Return eParCfg_17
            Case 18
                Return eParCfg_18
            Case 19
                Return eParCfg_19
            Case 20
                Return eParCfg_20
            Case 21
                Return eParCfg_21
            Case 22
                Return eParCfg_22
            Case 23
                Return eParCfg_23
            Case 24
                Return eParCfg_24
            Case 25
                Return eParCfg_25
            Case 26
                Return eParCfg_26
            Case 27
                Return eParCfg_27
            Case 28
                Return eParCfg_28
            Case 29
                Return eParCfg_29
            Case 30
                Return eParCfg_30
            Case 31
                Return eParCfg_31
            Case 32
                Return eParCfg_32
            Case 33
                Return eParCfg_33
            Case 34
                Return eParCfg_34
            Case 35
                Return eParCfg_35
            Case 36
                Return eParCfg_36
            Case 37
                Return eParCfg_37
            Case 38
                Return eParCfg_38
            Case 39
                Return eParCfg_39
            Case 40
                Return eParCfg_40
            Case 41
                Return eParCfg_41
            Case 42
                Return eParCfg_42
            Case 43
                Return eParCfg_43
            Case 44
                Return eParCfg_44
            Case 45
                Return eParCfg_45
            Case 46
                Return eParCfg_46
            Case 47
                Return eParCfg_47
            Case 48
                Return eParCfg_48
            Case 49
                Return eParCfg_49
            Case 50
                Return eParCfg_50
            Case 51
                Return eParCfg_51
            Case 52
                Return eParCfg_52
            Case 53
                Return eParCfg_53
            Case 54
                Return eParCfg_54
            Case 55
                Return eParCfg_55
            Case 56
                Return eParCfg_56
            Case 57
                Return eParCfg_57
            Case 58
                Return eParCfg_58
            Case 59
                Return eParCfg_59
            Case 60
                Return eParCfg_60
            Case 61
                Return eParCfg_61
            Case 62
                Return eParCfg_62
            Case 63
                ' This is the last mapped number. A box added as parameter 64 would also need a
                ' Case here, and in the label and button lookups, before RefDifCfg could find it.
                Return eParCfg_63
        End Select
        ' Reached for any number outside 1 to 63.
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps a parameter number to its label, with the same 1 to 63 range as GetParEditBox. Any
    ''' other number gives Nothing.
    ''' </summary>
    Private Function GetParLabel(ByVal ucNumParam As Byte) As Label
        ' Kept in step with GetParEditBox and GetParWrite. If a row is added or renumbered, all
        ' three need a Case with the same number, or that row's controls come back as Nothing for
        ' that number.
        Select Case ucNumParam
            Case 1
                Return lParCfg_01
            Case 2
                Return lParCfg_02
            Case 3
                Return lParCfg_03
            Case 4
                Return lParCfg_04
            Case 5
                Return lParCfg_05
            Case 6
                Return lParCfg_06
            Case 7
                Return lParCfg_07
            Case 8
                Return lParCfg_08
            Case 9
                Return lParCfg_09
            Case 10
                Return lParCfg_10
            Case 11
                Return lParCfg_11
            Case 12
                Return lParCfg_12
            Case 13
                Return lParCfg_13
            Case 14
                Return lParCfg_14
            Case 15
                Return lParCfg_15
            Case 16
                Return lParCfg_16
            Case 17
                Return lParCfg_17
            Case 18
                Return lParCfg_18
            Case 19
                Return lParCfg_19
            Case 20
                Return lParCfg_20
            Case 21
                Return lParCfg_21
            Case 22
                Return lParCfg_22
            Case 23
                Return lParCfg_23
            Case 24
                Return lParCfg_24
            Case 25
                Return lParCfg_25
            Case 26
                Return lParCfg_26
            Case 27
                Return lParCfg_27
            Case 28
                Return lParCfg_28
            Case 29
                Return lParCfg_29
            Case 30
                Return lParCfg_30
            Case 31
                Return lParCfg_31
            Case 32
                Return lParCfg_32
            Case 33
                Return lParCfg_33
            Case 34
                Return lParCfg_34
            Case 35
                Return lParCfg_35
            Case 36
                Return lParCfg_36
            Case 37
                Return lParCfg_37
            Case 38
                Return lParCfg_38
            Case 39
                Return lParCfg_39
            Case 40
                Return lParCfg_40
            Case 41
                Return lParCfg_41
            Case 42
                Return lParCfg_42
            Case 43
                Return lParCfg_43
            Case 44
                Return lParCfg_44
            Case 45
                Return lParCfg_45
            Case 46
                Return lParCfg_46
            Case 47
                Return lParCfg_47
            Case 48
                Return lParCfg_48
            Case 49
                Return lParCfg_49
            Case 50
                Return lParCfg_50
            Case 51
                Return lParCfg_51
            Case 52
                Return lParCfg_52
            Case 53
                Return lParCfg_53
            Case 54
                Return lParCfg_54
            Case 55
                Return lParCfg_55
            Case 56
                Return lParCfg_56
            Case 57
                Return lParCfg_57
            Case 58
                Return lParCfg_58
            Case 59
                Return lParCfg_59
            Case 60
                Return lParCfg_60
            Case 61
                Return lParCfg_61
            Case 62
                Return lParCfg_62
            Case 63
                Return lParCfg_63
        End Select
        ' Reached for any number outside 1 to 63.
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps a parameter number to its write button, with the same 1 to 63 range as GetParEditBox.
    ''' Any other number gives Nothing.
    ''' </summary>
    Private Function GetParWrite(ByVal ucNumParam As Byte) As Button
        ' The cases run in the same order and use the same suffixes as the other two lookups. For
        ' any number from 1 to 63, the button returned belongs to the same row as the box and
        ' label returned for that number.
        Select Case ucNumParam
            Case 1
                Return cmdSetCfg_01
            Case 2
                Return cmdSetCfg_02
            Case 3
                Return cmdSetCfg_03
            Case 4
                Return cmdSetCfg_04
            Case 5
                Return cmdSetCfg_05
            Case 6
                Return cmdSetCfg_06
            Case 7
                Return cmdSetCfg_07
            Case 8
                Return cmdSetCfg_08
            Case 9
                Return cmdSetCfg_09
            Case 10
                Return cmdSetCfg_10
            Case 11
                Return cmdSetCfg_11
            Case 12
                Return cmdSetCfg_12
            Case 13
                Return cmdSetCfg_13
            Case 14
                Return cmdSetCfg_14
            Case 15
                Return cmdSetCfg_15
            Case 16
                Return cmdSetCfg_16
            Case 17
                Return cmdSetCfg_17
            Case 18
                Return cmdSetCfg_18
            Case 19
                Return cmdSetCfg_19
            Case 20
                Return cmdSetCfg_20
            Case 21
                Return cmdSetCfg_21
            Case 22
                Return cmdSetCfg_22
            Case 23
                Return cmdSetCfg_23
            Case 24
                Return cmdSetCfg_24
            Case 25
                Return cmdSetCfg_25
            Case 26
                Return cmdSetCfg_26
            Case 27
                Return cmdSetCfg_27
            Case 28
                Return cmdSetCfg_28
            Case 29
                Return cmdSetCfg_29
            Case 30
                Return cmdSetCfg_30
            Case 31
                Return cmdSetCfg_31
            Case 32
                Return cmdSetCfg_32
            Case 33
                Return cmdSetCfg_33
            Case 34
                Return cmdSetCfg_34
            Case 35
                Return cmdSetCfg_35
            Case 36
                Return cmdSetCfg_36
            Case 37
                Return cmdSetCfg_37
            Case 38
                Return cmdSetCfg_38
            Case 39
                Return cmdSetCfg_39
            Case 40
                Return cmdSetCfg_40
            Case 41
                Return cmdSetCfg_41
            Case 42
                Return cmdSetCfg_42
            Case 43
                Return cmdSetCfg_43
            Case 44
                Return cmdSetCfg_44
            Case 45
                Return cmdSetCfg_45
            Case 46
                Return cmdSetCfg_46
            Case 47
                Return cmdSetCfg_47
            Case 48
                Return cmdSetCfg_48
            Case 49
                Return cmdSetCfg_49
            Case 50
                Return cmdSetCfg_50
            Case 51
                Return cmdSetCfg_51
            Case 52
                Return cmdSetCfg_52
            Case 53
                Return cmdSetCfg_53
            Case 54
                Return cmdSetCfg_54
            Case 55
                Return cmdSetCfg_55
            Case 56
                Return cmdSetCfg_56
            Case 57
                Return cmdSetCfg_57
            Case 58
                Return cmdSetCfg_58
            Case 59
                Return cmdSetCfg_59
            Case 60
                Return cmdSetCfg_60
            Case 61
                Return cmdSetCfg_61
            Case 62
                Return cmdSetCfg_62
            Case 63
                Return cmdSetCfg_63
        End Select
        ' Reached for any number outside 1 to 63.
        Return Nothing
    End Function

    ''' <summary>
    ''' Colors edit box iNumBox black when the number typed in it equals the device value stored for
    ''' that parameter on the selected page, and red otherwise. It is called from each box's
    ''' TextChanged handler, so it runs on every keystroke and also whenever code assigns the Text
    ''' property. The color shows only how the box compares with the stored value at that moment.
    ''' Nothing here reads from or writes to the device.
    ''' </summary>
    Private Sub RefDifCfg(ByVal iNumBox As Byte)
        ' iNumBox must be 1 to 63. This lookup sits outside the Try, and the Catch block below
        ' uses ChildBox as well, so the number has to name a real box.
        Dim ChildBox As TextBox = GetParEditBox(iNumBox)
        ' The Try covers reading the page string for the selected tab, cutting out the two hex
        ' digits, and both Val conversions. Any exception there lands in the Catch, so a failed
        ' comparison looks the same as a mismatch.
        Try
            ' Each page string holds two hex digits per parameter, with parameter n at 1-based
            ' characters 2n-1 and 2n. For n = 3, Mid takes characters 5 and 6. If they are "1F",
            ' Val("&H1F") gives 31, and the box turns black when it reads "31". For n = 63 the
            ' pair sits at characters 125 and 126, so a full page string is 126 characters long.
            ' The multiplication is done in Integer because the literal 2 is an Integer, so it
            ' does not overflow Byte. The box text is compared as a number through Val, not as
            ' text. So "031", "31.0" and "&H1F" all match 31, an empty box matches a stored "00",
            ' and because Val stops at the first character it cannot read, "31x" matches too. Val
            ' returns a Double, so a fractional entry such as "31.5" never matches a stored byte.
            If Val(ChildBox.Text) = Val("&H" + Mid(m_sValPar(TabControl1.SelectedIndex), (iNumBox * 2) - 1, 2)) Then
                ' Black means only that the typed value equals the stored value for this page. It
                ' says nothing about whether that value has been written back.
                ChildBox.ForeColor = Color.Black
            Else
                ' Example: the box reads "30" and the stored pair is "1F". The comparison is 30
                ' against 31, so the box turns red.
                ChildBox.ForeColor = Color.Red
            End If
        Catch ex As Exception
            ' Any exception from the comparison also ends as red, so a box can show red even when
            ' the user has typed the correct value. For example, this happens when the selected
            ' page has no stored string to read.
            ChildBox.ForeColor = Color.Red
        End Try
    End Sub

    ''' <summary>
    ''' Each handler passes the number of its own box. Passing another number would recolor the
    ''' wrong box and leave this one showing a stale color.
    ''' </summary>
    Private Sub eParCfg_01_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_01.TextChanged
        ' The number passed here must equal the suffix of the box named in the Handles clause.
        ' RefDifCfg uses it both to find the box and to choose the character pair in the page
        ' string.
        Call RefDifCfg(1)
    End Sub

    ''' <summary>
    ''' Same pattern as handler 1. The literal 2 becomes a Byte at the call, well inside the 1 to 63
    ''' range that GetParEditBox maps.
    ''' </summary>
    Private Sub eParCfg_02_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_02.TextChanged
        Call RefDifCfg(2)
    End Sub

    Private Sub eParCfg_03_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_03.TextChanged
        Call RefDifCfg(3)
    End Sub

    Private Sub eParCfg_04_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_04.TextChanged
        Call RefDifCfg(4)
    End Sub

    Private Sub eParCfg_05_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_05.TextChanged
        Call RefDifCfg(5)
    End Sub

    Private Sub eParCfg_06_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_06.TextChanged
        Call RefDifCfg(6)
    End Sub

    Private Sub eParCfg_07_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_07.TextChanged
        Call RefDifCfg(7)
    End Sub

    Private Sub eParCfg_08_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_08.TextChanged
        Call RefDifCfg(8)
    End Sub

    Private Sub eParCfg_09_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_09.TextChanged
        Call RefDifCfg(9)
    End Sub

    Private Sub eParCfg_10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_10.TextChanged
        Call RefDifCfg(10)
    End Sub

    ''' <summary>
    ''' Box 11 is recolored here. Its label and button are declared above as lParCfg_11 and
    ''' cmdSetCfg_11.
    ''' </summary>
    Private Sub eParCfg_11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_11.TextChanged
        Call RefDifCfg(11)
    End Sub

    Private Sub eParCfg_12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_12.TextChanged
        Call RefDifCfg(12)
    End Sub

    Private Sub eParCfg_13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_13.TextChanged
        Call RefDifCfg(13)
    End Sub

    Private Sub eParCfg_14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_14.TextChanged
        Call RefDifCfg(14)
    End Sub

    Private Sub eParCfg_15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_15.TextChanged
        Call RefDifCfg(15)
    End Sub

    Private Sub eParCfg_16_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_16.TextChanged
        Call RefDifCfg(16)
    End Sub

    Private Sub eParCfg_17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_17.TextChanged
        Call RefDifCfg(17)
    End Sub

    Private Sub eParCfg_18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_18.TextChanged
        Call RefDifCfg(18)
    End Sub

    Private Sub eParCfg_19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_19.TextChanged
        Call RefDifCfg(19)
    End Sub

    Private Sub eParCfg_20_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_20.TextChanged
        Call RefDifCfg(20)
    End Sub

    Private Sub eParCfg_21_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_21.TextChanged
        Call RefDifCfg(21)
    End Sub

    Private Sub eParCfg_22_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_22.TextChanged
        Call RefDifCfg(22)
    End Sub

    Private Sub eParCfg_23_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_23.TextChanged
        Call RefDifCfg(23)
    End Sub

    Private Sub eParCfg_24_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_24.TextChanged
        Call RefDifCfg(24)
    End Sub

    Private Sub eParCfg_25_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_25.TextChanged
        Call RefDifCfg(25)
    End Sub

    Private Sub eParCfg_26_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_26.TextChanged
        Call RefDifCfg(26)
    End Sub

    Private Sub eParCfg_27_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_27.TextChanged
        Call RefDifCfg(27)
    End Sub

    Private Sub eParCfg_28_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_28.TextChanged
        Call RefDifCfg(28)
    End Sub

    Private Sub eParCfg_29_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_29.TextChanged
        Call RefDifCfg(29)
    End Sub

    Private Sub eParCfg_30_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_30.TextChanged
        Call RefDifCfg(30)
    End Sub

    Private Sub eParCfg_31_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_31.TextChanged
        Call RefDifCfg(31)
    End Sub

    Private Sub eParCfg_32_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_32.TextChanged
        Call RefDifCfg(32)
    End Sub

    Private Sub eParCfg_33_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_33.TextChanged
        Call RefDifCfg(33)
    End Sub

    Private Sub eParCfg_34_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_34.TextChanged
        Call RefDifCfg(34)
    End Sub

    Private Sub eParCfg_35_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_35.TextChanged
        Call RefDifCfg(35)
    End Sub

    Private Sub eParCfg_36_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_36.TextChanged
        Call RefDifCfg(36)
    End Sub

    Private Sub eParCfg_37_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_37.TextChanged
        Call RefDifCfg(37)
    End Sub

    Private Sub eParCfg_38_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_38.TextChanged
        Call RefDifCfg(38)
    End Sub

    Private Sub eParCfg_39_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_39.TextChanged
        Call RefDifCfg(39)
    End Sub

    Private Sub eParCfg_40_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_40.TextChanged
        Call RefDifCfg(40)
    End Sub

    ''' <summary>
    ''' The Handles clause for box 41 binds through the WithEvents field eParCfg_41 declared above.
    ''' </summary>
    Private Sub eParCfg_41_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_41.TextChanged
        Call RefDifCfg(41)
    End Sub

    Private Sub eParCfg_42_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_42.TextChanged
        Call RefDifCfg(42)
    End Sub

    ''' <summary>
    ''' Box 43 is compared with characters 85 and 86 of the selected page string, since 2 × 43 - 1 =
    ''' 85.
    ''' </summary>
    Private Sub eParCfg_43_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_43.TextChanged
        Call RefDifCfg(43)
    End Sub

    Private Sub eParCfg_44_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_44.TextChanged
        Call RefDifCfg(44)
    End Sub

    ''' <summary>
    ''' Boxes 45 to 52 are declared WithEvents above, which is what lets their Handles clauses bind.
    ''' </summary>
    Private Sub eParCfg_45_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_45.TextChanged
        Call RefDifCfg(45)
    End Sub

    Private Sub eParCfg_46_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_46.TextChanged
        Call RefDifCfg(46)
    End Sub

    Private Sub eParCfg_47_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_47.TextChanged
        Call RefDifCfg(47)
    End Sub

    Private Sub eParCfg_48_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_48.TextChanged
        Call RefDifCfg(48)
    End Sub

    Private Sub eParCfg_49_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_49.TextChanged
        Call RefDifCfg(49)
    End Sub

    Private Sub eParCfg_50_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_50.TextChanged
        Call RefDifCfg(50)
    End Sub

    Private Sub eParCfg_51_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_51.TextChanged
        Call RefDifCfg(51)
    End Sub

    ''' <summary>
    ''' Box 52 reads characters 103 and 104 of the page string.
    ''' </summary>
    Private Sub eParCfg_52_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_52.TextChanged
        Call RefDifCfg(52)
    End Sub

    Private Sub eParCfg_53_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_53.TextChanged
        Call RefDifCfg(53)
    End Sub

    Private Sub eParCfg_54_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_54.TextChanged
        Call RefDifCfg(54)
    End Sub

    Private Sub eParCfg_55_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_55.TextChanged
        Call RefDifCfg(55)
    End Sub

    Private Sub eParCfg_56_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_56.TextChanged
        Call RefDifCfg(56)
    End Sub

    Private Sub eParCfg_57_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_57.TextChanged
        Call RefDifCfg(57)
    End Sub

    Private Sub eParCfg_58_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_58.TextChanged
        Call RefDifCfg(58)
    End Sub

    Private Sub eParCfg_59_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_59.TextChanged
        Call RefDifCfg(59)
    End Sub

    Private Sub eParCfg_60_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_60.TextChanged
        Call RefDifCfg(60)
    End Sub

    Private Sub eParCfg_61_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_61.TextChanged
        Call RefDifCfg(61)
    End Sub

    Private Sub eParCfg_62_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_62.TextChanged
        Call RefDifCfg(62)
    End Sub

    ''' <summary>
    ''' 63 is the highest parameter number the lookup functions map.
    ''' </summary>
    Private Sub eParCfg_63_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eParCfg_63.TextChanged
        ' Box 63 reads the last pair the lookups can reach, characters 125 and 126 of the page
        ' string.
        Call RefDifCfg(63)
    End Sub

    ''' <summary>
    ''' Unlike the handlers above, this method has no Handles clause, so it runs only if it is
    ''' attached with AddHandler.
    ''' </summary>
    Private Sub eParCfg_64_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call RefDifCfg(64)
    End Sub
End Class
