Option Explicit On
Option Strict On
Imports System.Threading
Imports System.IO.Ports

Partial Public Class GalleVex
    Implements IDisposable

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses follow whatever instance this field holds.
    ''' Assigning a new KXP detaches them from the previous one.
    ''' </summary>
    Private WithEvents m_oKXP As KXP
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set, so its handler can run at the same time as the caller's thread.
    ''' </summary>
    Private WithEvents m_oTimer As System.Timers.Timer
    ''' <summary>
    ''' This is a separate timer from m_oTimer, so the two Elapsed handlers can also overlap each
    ''' other.
    ''' </summary>
    Private WithEvents m_oLogTimer As System.Timers.Timer


#Region "Events"

    'Node Events
    'I've included events in both AddressConflictDetected and AddressConflictSolved events because one event couldn't expose enough info

    'Kcmd_InstructionCancelled


#Region "Node AnsXXXX Event Handlers"


    'Kcmd_AnsError


#End Region

#End Region


End Class
