Option Strict On
Option Explicit On

Namespace Global.KOSCommon

    ''' <summary>
    ''' Joins the fragments of frames that did not fit in one packet (see KXP's wire format).
    ''' </summary>
    Friend Class KXPFragContainer

        Private ReadOnly m_dParts As New Dictionary(Of String, String())

        ''' <summary>
        ''' Stores fragment iIndex of iCount under sKey. Returns the whole frame once every fragment
        ''' is in, else Nothing. A single fragment is returned at once.
        ''' </summary>
        Public Function Add(ByVal sKey As String, ByVal iIndex As Integer, ByVal iCount As Integer, ByVal sPart As String) As String
            If iCount <= 1 Then Return sPart
            SyncLock m_dParts
                Dim aParts As String() = Nothing
                If Not m_dParts.TryGetValue(sKey, aParts) OrElse aParts.Length <> iCount Then
                    aParts = New String(iCount - 1) {}
                    m_dParts(sKey) = aParts
                End If
                aParts(iIndex) = sPart
                If Array.IndexOf(aParts, Nothing) >= 0 Then Return Nothing
                m_dParts.Remove(sKey)
                Return String.Concat(aParts)
            End SyncLock
        End Function

    End Class

End Namespace
