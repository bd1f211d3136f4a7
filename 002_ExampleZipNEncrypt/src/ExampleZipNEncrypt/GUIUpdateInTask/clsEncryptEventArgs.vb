Option Strict On
Option Explicit On 
Namespace ExampleZipNEncrypt.GUIUpdateInTask
Public Class clsEncryptEventArgs
    Inherits System.EventArgs
#Region "Members"
    ''' <summary>
    ''' Both fields are set only by the constructor, and the read-only properties give callers no
    ''' way to change them afterwards.
    ''' </summary>
    Private  _Percentagedone As Integer
    Private _MaxNumberOfBytes As Long 'MaxSize of obj being encrypted/decrypted
#End Region
#Region "Properties"
    Friend ReadOnly Property percentageDone() As Integer
        Get
            Return _Percentagedone
        End Get
    End Property
    Friend ReadOnly Property MaxNumberOfBytes() As Long
        Get
            Return _MaxNumberOfBytes
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Stores both arguments exactly as passed, so each new progress report needs its own instance.
    ''' </summary>
    Friend Sub New(ByVal percentageDone As Integer, ByVal MaxnumberOfBytes As Long)
        Me._Percentagedone = percentageDone
        Me._MaxNumberOfBytes = MaxnumberOfBytes
    End Sub
End Class
End Namespace
