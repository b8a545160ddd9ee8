' STAND-IN for the fingerprint SDK (NBioBSP), which cannot be had here: only the members that
' 001_DemoKXP's NSDK.vb and frmNSearch.vb call. The USB reader is a device and is not rebuilt: its
' "finger" is chosen by the setting NBIOBSP_FINGER (an environment variable: a finger number, default
' 1, or "none" for no finger), and each finger number gives its own fixed 404-byte template. The
' NSearch database does the real work: it adds, removes, counts and identifies FIRs by comparing their
' template bytes, and saves to and loads from a text file.
Namespace NITGEN.SDK.NBioBSP

    Public Class NBioAPI

        Public Class [Error]
            Public Const NONE As UInteger = 0
            ' The stand-in's own failures (the program tells them apart only by their description).
            Friend Const INVALID_HANDLE As UInteger = 1
            Friend Const INVALID_POINTER As UInteger = 2
            Friend Const CAPTURE_TIMEOUT As UInteger = &H201
            Friend Const FILE_ERROR As UInteger = &H501
            Friend Const USER_NOT_FOUND As UInteger = &H502

            Public Shared Function GetErrorDescription(ByVal uiError As UInteger) As String
                Select Case uiError
                    Case NONE : Return "No error"
                    Case INVALID_HANDLE : Return "Invalid FIR handle"
                    Case INVALID_POINTER : Return "Invalid template data"
                    Case CAPTURE_TIMEOUT : Return "Capture timeout: no finger on the reader"
                    Case FILE_ERROR : Return "Database file cannot be read or written"
                    Case USER_NOT_FOUND : Return "User not found"
                End Select
                Return "Unknown error"
            End Function
        End Class

        Public Class [Type]
            ''' <summary>A FIR: the template samples of one finger.</summary>
            Public Class HFIR
                Public Samples As New List(Of Byte())
                Public FingerID As Integer = 1
            End Class
            Public Class FIR_TEXTENCODE
                Public TextFIR As String = ""
            End Class
            Public Enum MINCONV_DATA_TYPE
                MINCONV_KDE = 5
                MINCONV_K3W = 7
            End Enum
            Public Enum DEVICE_ID As Short
                AUTO = 255
            End Enum
            Public Enum INPUT_FIR_FORM
                HANDLE = 1
            End Enum
            Public Class INPUT_FIR_DATA
                Public FIRinBSP As HFIR
            End Class
            Public Class INPUT_FIR
                Public Form As INPUT_FIR_FORM
                Public InputFIR As New INPUT_FIR_DATA
            End Class
            Public Enum QUALITY
                QUALITY_NONE = 0
                QUALITY_BAD = 1
                QUALITY_POOR = 2
                QUALITY_NORMAL = 3
                QUALITY_GOOD = 4
                QUALITY_EXCELLENT = 5
            End Enum
            ''' <summary>Quality(finger, sample).</summary>
            Public Class QUALITY_INFO_0
                Public Quality(10, 1) As QUALITY
            End Class
            Public Class FIR_PAYLOAD
            End Class
            Public Class WINDOW_OPTION
            End Class
            Public Class VERSION
            End Class
        End Class

        Private Const TEMPLATE_SIZE As Integer = 404

        ''' <summary>
        ''' Returns NONE for any device id without opening anything. The real SDK opens the USB
        ''' reader and reports an error when none is attached, so a missing reader never shows up
        ''' here.
        ''' </summary>
        Public Function OpenDevice(ByVal iDevice As Short) As UInteger
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' Does nothing and always succeeds, unlike the real SDK, which releases the reader that
        ''' was opened.
        ''' </summary>
        Public Function CloseDevice(ByVal iDevice As Short) As UInteger
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' The finger now on the reader (NBIOBSP_FINGER), or -1 for none.
        ''' </summary>
        Private Shared Function iFinger() As Integer
            Dim sFinger As String = Environment.GetEnvironmentVariable("NBIOBSP_FINGER")
            If String.IsNullOrEmpty(sFinger) Then Return 1
            Dim i As Integer
            If Integer.TryParse(sFinger, i) AndAlso i >= 0 Then Return i
            Return -1
        End Function

        ''' <summary>
        ''' The template a finger gives: its data type byte (7), then bytes of a fixed sequence seeded
        ''' by the finger number.
        ''' </summary>
        Friend Shared Function FingerTemplate(ByVal iFingerNumber As Integer) As Byte()
            Dim a(TEMPLATE_SIZE - 1) As Byte
            Dim x As Long = 7919L * (iFingerNumber + 1)
            a(0) = 7
            For i As Integer = 1 To TEMPLATE_SIZE - 1
                x = (x * 1103515245L + 12345L) Mod 2147483648L
                a(i) = CByte((x >> 16) And &HFF)
            Next
            Return a
        End Function

        Private Function uiReadFinger(ByVal iSamples As Integer, ByRef oFIR As Type.HFIR) As UInteger
            Dim i As Integer = iFinger()
            If i < 0 Then Return [Error].CAPTURE_TIMEOUT
            oFIR = New Type.HFIR
            For s As Integer = 1 To iSamples
                oFIR.Samples.Add(FingerTemplate(i))
            Next
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' Shows no capture window and does not wait. The finger comes from NBIOBSP_FINGER at once,
        ''' and any value that is not a non-negative number fails immediately with CAPTURE_TIMEOUT.
        ''' The real SDK instead waits for a finger in its own dialog.
        ''' </summary>
        Public Function Capture(ByRef oFIR As Type.HFIR) As UInteger
            Return uiReadFinger(1, oFIR)
        End Function

        Public Function Enroll(ByRef oFIR As Type.HFIR, ByVal oPayload As Type.FIR_PAYLOAD) As UInteger
            Return uiReadFinger(2, oFIR)
        End Function

        ''' <summary>
        ''' Ignores the stored FIR, payload, timeout and window option, and no enrollment dialog
        ''' appears, where the real SDK lets the user enroll through its window within the timeout.
        ''' Here the new FIR holds two identical samples of the current finger, and the audit FIR is
        ''' the same object as the new one.
        ''' </summary>
        Public Function Enroll(ByRef oStoredFIR As Type.HFIR, ByRef oNewFIR As Type.HFIR, ByVal oPayload As Type.FIR_PAYLOAD, ByVal iTimeout As Integer, ByRef oAuditFIR As Type.HFIR, ByVal oWindow As Type.WINDOW_OPTION) As UInteger
            Dim uiRet As UInteger = uiReadFinger(2, oNewFIR)
            If uiRet = [Error].NONE Then oAuditFIR = oNewFIR
            Return uiRet
        End Function

        Public Function GetTextFIRFromHandle(ByVal oFIR As Type.HFIR, ByRef oText As Type.FIR_TEXTENCODE, ByVal bIsWide As Boolean) As UInteger
            If oFIR Is Nothing Then Return [Error].INVALID_HANDLE
            oText = New Type.FIR_TEXTENCODE With {.TextFIR = String.Join(";", oFIR.Samples.Select(Function(a) Convert.ToBase64String(a)))}
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' The quality of each sample of the audit FIR, from its template: (byte 1 mod 5) + 1.
        ''' </summary>
        Public Function GetQualityInfo(ByVal oFIR As Type.INPUT_FIR, ByVal oAudit As Type.INPUT_FIR, ByRef oQuality As Type.QUALITY_INFO_0) As UInteger
            Dim oAuditFIR As Type.HFIR = oAudit.InputFIR.FIRinBSP
            If oAuditFIR Is Nothing Then Return [Error].INVALID_HANDLE
            oQuality = New Type.QUALITY_INFO_0
            For s As Integer = 0 To Math.Min(1, oAuditFIR.Samples.Count - 1)
                oQuality.Quality(oAuditFIR.FingerID, s) = CType(oAuditFIR.Samples(s)(1) Mod 5 + 1, Type.QUALITY)
            Next
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' Returns an empty VERSION with no numbers in it, where the real SDK fills in the module
        ''' version.
        ''' </summary>
        Public Function GetVersion(ByRef oVersion As Type.VERSION) As UInteger
            oVersion = New Type.VERSION
            Return [Error].NONE
        End Function

        ''' <summary>
        ''' Share of equal bytes between two samples (0 to 1).
        ''' </summary>
        Friend Shared Function dSimilarity(ByVal a As Byte(), ByVal b As Byte()) As Double
            If a.Length <> b.Length OrElse a.Length = 0 Then Return 0
            Return Enumerable.Range(0, a.Length).Count(Function(i) a(i) = b(i)) / a.Length
        End Function

        Public Class NSearch

            Public Class FP_INFO
                Public ID As UInteger
            End Class

            Private ReadOnly m_lUsers As New List(Of KeyValuePair(Of UInteger, Type.HFIR))

            Public Sub New(ByVal oBioAPI As NBioAPI)
            End Sub

            Public Function InitEngine() As UInteger
                m_lUsers.Clear()
                Return [Error].NONE
            End Function

            Public Function AddFIR(ByVal oFIR As Type.HFIR, ByVal uiUserID As UInteger, ByRef aInfo As FP_INFO()) As UInteger
                If oFIR Is Nothing OrElse oFIR.Samples.Count = 0 Then Return [Error].INVALID_HANDLE
                m_lUsers.Add(New KeyValuePair(Of UInteger, Type.HFIR)(uiUserID, oFIR))
                aInfo = oFIR.Samples.Select(Function(a) New FP_INFO With {.ID = uiUserID}).ToArray()
                Return [Error].NONE
            End Function

            Public Function RemoveUser(ByVal uiUserID As UInteger) As UInteger
                If m_lUsers.RemoveAll(Function(u) u.Key = uiUserID) = 0 Then Return [Error].USER_NOT_FOUND
                Return [Error].NONE
            End Function

            Public Function ClearDB() As UInteger
                m_lUsers.Clear()
                Return [Error].NONE
            End Function

            ''' <summary>
            ''' The number of FIRs stored.
            ''' </summary>
            Public Function GetDataCount(ByRef uiCount As UInteger) As UInteger
                uiCount = CUInt(m_lUsers.Count)
                Return [Error].NONE
            End Function

            ''' <summary>
            ''' The best stored FIR whose samples share at least (50 + 5 x security level) % of their
            ''' bytes with a sample of oFIR; USER_NOT_FOUND when none does.
            ''' </summary>
            Public Function IdentifyData(ByVal oFIR As Type.HFIR, ByVal oSecurityLevel As Object, ByRef oInfo As FP_INFO) As UInteger
                If oFIR Is Nothing OrElse oFIR.Samples.Count = 0 Then Return [Error].INVALID_HANDLE
                Dim dNeeded As Double = 0.5 + 0.05 * Convert.ToDouble(oSecurityLevel)
                Dim dBest As Double = 0
                For Each u As KeyValuePair(Of UInteger, Type.HFIR) In m_lUsers
                    For Each aStored As Byte() In u.Value.Samples
                        For Each aSample As Byte() In oFIR.Samples
                            ' Compares raw template bytes, where the real SDK matches
                            ' fingerprints, so a match here means nearly equal bytes. At security
                            ' level 5, for example, 0.5 + 0.05 × 5 = 0.75 of the bytes must agree,
                            ' which is at least 303 of the 404.
                            Dim d As Double = dSimilarity(aStored, aSample)
                            If d >= dNeeded AndAlso d > dBest Then
                                dBest = d
                                oInfo = New FP_INFO With {.ID = u.Key}
                            End If
                        Next
                    Next
                Next
                Return If(dBest > 0, [Error].NONE, [Error].USER_NOT_FOUND)
            End Function

            ''' <summary>
            ''' One line a FIR: the user id, then its samples as hex separated by ";".
            ''' </summary>
            Public Function SaveDBToFile(ByVal sFileName As String) As UInteger
                Try
                    IO.File.WriteAllLines(sFileName, m_lUsers.Select(Function(u) u.Key & "," & String.Join(";", u.Value.Samples.Select(Function(a) BitConverter.ToString(a).Replace("-", "")))))
                Catch ex As Exception
                    Return [Error].FILE_ERROR
                End Try
                Return [Error].NONE
            End Function

            Public Function LoadDBFromFile(ByVal sFileName As String) As UInteger
                Dim lUsers As New List(Of KeyValuePair(Of UInteger, Type.HFIR))
                Try
                    For Each sLine As String In IO.File.ReadAllLines(sFileName).Where(Function(l) l.Trim() <> "")
                        Dim f As String() = sLine.Split(","c)
                        Dim oFIR As New Type.HFIR
                        For Each sHex As String In f(1).Split(";"c)
                            oFIR.Samples.Add(Enumerable.Range(0, sHex.Length \ 2).Select(Function(i) Convert.ToByte(sHex.Substring(i * 2, 2), 16)).ToArray())
                        Next
                        lUsers.Add(New KeyValuePair(Of UInteger, Type.HFIR)(UInteger.Parse(f(0)), oFIR))
                    Next
                Catch ex As Exception
                    Return [Error].FILE_ERROR
                End Try
                m_lUsers.Clear()
                m_lUsers.AddRange(lUsers)
                Return [Error].NONE
            End Function

        End Class

        Public Class IndexSearch
            Public Sub New(ByVal oBioAPI As NBioAPI)
            End Sub
        End Class

        Public Class Export

            Public Class TEMPLATE_DATA
                Public Data As Byte()
            End Class
            Public Class FINGER_DATA
                Public FingerID As Integer
                Public Template As TEMPLATE_DATA()
            End Class
            Public Class EXPORT_DATA
                Public FingerNum As Integer
                Public FingerData As FINGER_DATA()
            End Class

            Public Sub New(ByVal oBioAPI As NBioAPI)
            End Sub

            ''' <summary>
            ''' A FIR from raw template bytes (format 5: 400 bytes, format 7: 404 bytes).
            ''' </summary>
            Public Function FDxToNBioBSPEx(ByVal oData As Object, ByVal uiDataLen As UInteger, ByVal eFormat As Type.MINCONV_DATA_TYPE, ByVal iPurpose As Integer, ByRef oFIR As Type.HFIR) As UInteger
                Dim a As Byte() = TryCast(oData, Byte())
                If a Is Nothing OrElse a.Length <> uiDataLen Then Return [Error].INVALID_POINTER
                If (eFormat = Type.MINCONV_DATA_TYPE.MINCONV_KDE AndAlso uiDataLen <> 400) OrElse (eFormat = Type.MINCONV_DATA_TYPE.MINCONV_K3W AndAlso uiDataLen <> 404) Then Return [Error].INVALID_POINTER
                oFIR = New Type.HFIR
                oFIR.Samples.Add(CType(a.Clone(), Byte()))
                Return [Error].NONE
            End Function

            ''' <summary>
            ''' The raw template bytes of each sample of a FIR.
            ''' </summary>
            Public Function NBioBSPToFDx(ByVal oFIR As Type.HFIR, ByRef oExport As EXPORT_DATA, ByVal eFormat As Type.MINCONV_DATA_TYPE) As UInteger
                If oFIR Is Nothing Then Return [Error].INVALID_HANDLE
                oExport = New EXPORT_DATA With {.FingerNum = 1, .FingerData = {New FINGER_DATA With {.FingerID = oFIR.FingerID,
                    .Template = oFIR.Samples.Select(Function(a) New TEMPLATE_DATA With {.Data = a}).ToArray()}}}
                Return [Error].NONE
            End Function

        End Class

    End Class

End Namespace
