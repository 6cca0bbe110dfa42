' Copies one batch of OPC item updates into the shared OPCTagValue array and reports which entries
' were written. The caller first sets the handle, value, quality and timestamp arrays and the item
' count through the write-only properties, then calls TransferOPCData. Those arrays are read from
' index 1 to the count. Each client handle is used as the index into OPCTagValue, so that array
' must already cover every handle.
Option Explicit On
Public Class OPC_dataHandling
    Private mNumItem As Integer = Nothing
    Private mClientHnd, mItemVal, mQualities, mTimeStamps As Array
    Private mChangeArray() As Integer
    Public Event OPCDataHandling_Error(ByVal ErrorCode As Integer)
    Public Event OPCDataHandling_Transfer(ByVal number_transfer As Integer, ByVal ClientIndex() As Integer)

    Public WriteOnly Property ClientHND() As Array
        Set(ByVal value As Array)
            mClientHnd = value
        End Set
    End Property

    Public WriteOnly Property OPCValue() As Array
        Set(ByVal value As Array)
            mItemVal = value
        End Set
    End Property

    Public WriteOnly Property OPCQualities() As Array
        Set(ByVal value As Array)
            mQualities = value
        End Set
    End Property

    Public WriteOnly Property OPCTimeStamps() As Array
        Set(ByVal value As Array)
            mTimeStamps = value
        End Set
    End Property

    Public WriteOnly Property NumOPCItem() As Integer
        Set(ByVal value As Integer)
            mNumItem = value
        End Set
    End Property

    Public Sub TransferOPCData()
        Dim ItemIND, ix As Integer
        ' A count of zero or less copies nothing and raises no event.
        If mNumItem <= 0 Then
            Exit Sub
        End If

        ' Serializes concurrent transfers on this instance, so mChangeArray is not rebuilt while
        ' another call fills it.
        SyncLock Me
            ' Indices run 0 to mNumItem, and element 0 stays 0. For example, a count of 2 with
            ' handles 5 and 9 gives {0,5,9}.
            ReDim mChangeArray(mNumItem)
            For ix = 1 To mNumItem
                ItemIND = CInt(mClientHnd(ix))
                OPCTagValue(ItemIND).Active = True
                'detect whether to store new data from OPC server
                If mItemVal(ix) IsNot Nothing Then
                    OPCTagValue(ItemIND).ItemValue = mItemVal(ix).ToString
                Else
                    ' A missing value is stored as an empty string rather than left unchanged.
                    OPCTagValue(ItemIND).ItemValue = ""
                End If
                ' Val turns the quality into a number, and input without a leading number yields
                ' 0.
                OPCTagValue(ItemIND).Qualities = CInt(Val(mQualities(ix)))
                OPCTagValue(ItemIND).TimeStamps = mTimeStamps(ix).ToString
                mChangeArray(ix) = ItemIND
            Next ix
            ' The event is raised inside the lock, so handlers finish before another transfer can
            ' start.
            RaiseEvent OPCDataHandling_Transfer(mNumItem, mChangeArray)
        End SyncLock
    End Sub
End Class
