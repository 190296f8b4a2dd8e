Namespace MWTCD
Partial Class FileHeader
    ''' <summary>
    ''' Reads the 26 header bytes of a logger file. Layout (multi-byte fields big-endian, as the
    ''' data records are): [0] id, [1] interval in seconds, [2..7] start time as binary
    ''' YY MM DD hh mm ss (year from 2000), [8..11] first record address, [12..15] current record
    ''' address, [16..17] record count, [18] record length (2 or 4), [19] TC type letter,
    ''' [20..21] RF address, [22] units letter (F, C, K, R), [23..24] battery millivolts, [25] spare.
    ''' </summary>
    Friend Sub New(ByVal data As Byte())
        _id = data(0)
        _interval = data(1)
        _startTime = New DateTime(2000 + data(2), data(3), data(4), data(5), data(6), data(7))
        _firstRecordAddress = BigEndian(data, 8, 4)
        _currentRecordAddress = BigEndian(data, 12, 4)
        _recordCount = BigEndian(data, 16, 2)
        _recordStyle = RecordStyle.LookupByLength(data(18))
        _tcType = Chr(data(19))
        _rfAddress = BigEndian(data, 20, 2)
        _loggingUnits = Units.LookupByParameter(Chr(data(22)))
        _batteryMillivolts = BigEndian(data, 23, 2)
    End Sub

    Private Shared Function BigEndian(ByVal data As Byte(), ByVal index As Integer, ByVal count As Integer) As UInt32
        Dim value As UInt32 = 0
        For i = index To index + count - 1
            value = value * 256UI + data(i)
        Next
        Return value
    End Function
End Class
End Namespace
