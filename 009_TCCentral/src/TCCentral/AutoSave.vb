' Holds shared auto-save state (a point counter, an on/off switch and a frequency) that
' IsTimeToAutoSave combines to decide whether the current data point should trigger a save.
Option Explicit On
Option Strict On

Namespace TCCentral
Public Class AutoSave

    Private Shared _dataPointCount As Integer = 0
    Private Shared _enabled As Boolean = False
    Private Shared _frequency As Integer = 1


    Public Shared Property DataPointCount() As Integer
        Set(ByVal value As Integer)
            _dataPointCount = value
        End Set
        Get
            Return _dataPointCount
        End Get
    End Property

    Public Shared Property Enabled() As Boolean
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
        Get
            Return _enabled
        End Get
    End Property

    Public Shared Property Frequency() As Integer
        Set(ByVal value As Integer)
            _frequency = value
        End Set
        Get
            Return _frequency
        End Get
    End Property

    Public Shared Function IsTimeToAutoSave() As Boolean
        ' True on the last point of each Frequency-sized group: with Frequency 5, counts 4, 9 and
        ' 14 qualify, and with Frequency 1 every count does. And does not short-circuit, so the
        ' Mod runs even when disabled, and a Frequency of zero raises DivideByZeroException.
        If _enabled And (_dataPointCount Mod _frequency = (_frequency - 1)) Then
            Return True
        End If
        Return False
    End Function
End Class
End Namespace
