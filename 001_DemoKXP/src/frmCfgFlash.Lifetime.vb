' Builds the form through InitializeComponent, frees its component container on disposal, and
' declares the per-form tooltip and arrays.
Imports KDevice
Imports GalleVex
Imports KLMCommObject
Imports System.Threading.Timer
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Partial Public Class frmCfgFlash
    Inherits System.Windows.Forms.Form

    Dim m_oToolTip As New ToolTip
    Dim m_sValPar(4) As String
    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so this holds 5 rows of 64 bytes.
    ''' </summary>
    Dim arrCFGProperties(4, 63) As Byte
    Dim m_iMisParList(4) As Byte

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is still disposed even if components.Dispose
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
