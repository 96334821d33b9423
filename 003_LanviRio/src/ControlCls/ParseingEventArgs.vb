' Carries one parse progress notification: how far the stream has been read and the peg built from
' the line, which is Nothing when the line did not parse.
Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
Public Class ParseingEventArgs
    Inherits System.EventArgs

    Private m_Pos As Long
    Private m_Peg As CTraPeg

    ''' <summary>
    ''' Exposed as Object; the setters convert with CLng and CType, so a value of the wrong type
    ''' throws InvalidCastException.
    ''' </summary>
    Public Property Pos() As Object
        Get
            Return Me.m_Pos
        End Get
        Set(ByVal Value As Object)
            Me.m_Pos = CLng(Value)
        End Set
    End Property

    Public Property Peg() As Object
        Get
            Return Me.m_Peg
        End Get
        Set(ByVal Value As Object)
            Me.m_Peg = CType(Value, CTraPeg)
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Pos As Long, ByVal Peg As CTraPeg)
        Me.m_Pos = Pos
        Me.m_Peg = Peg
    End Sub
End Class
End Namespace
