' Stand-in for WintabDN (the .NET wrapper of the Wintab pen-tablet driver): a device, so this
' answers as a machine with no tablet attached. Wintab is reported unavailable, contexts do not
' open, no extension is present and no packet ever arrives.
Imports System.Windows.Forms

Namespace WintabDN

    Public Enum EAxisDimension
        AXIS_X
        AXIS_Y
    End Enum

    Public Enum ECTXOptionValues
        CXO_SYSTEM = 1
        CXO_MESSAGES = 4
    End Enum

    Public Enum EWTExtensionTabletProperty
        TABLET_PROPERTY_CONTROLCOUNT
        TABLET_PROPERTY_FUNCCOUNT
        TABLET_PROPERTY_AVAILABLE
        TABLET_PROPERTY_MIN
        TABLET_PROPERTY_MAX
        TABLET_PROPERTY_OVERRIDE
        TABLET_PROPERTY_OVERRIDE_NAME
        TABLET_PROPERTY_LOCATION
    End Enum

    Public Enum EWTXExtensionTag
        WTX_EXPKEYS2
    End Enum

    Public Enum EWintabEventMessage
        WT_PACKETEXT
    End Enum

    Public Structure WTPKT
        Private ReadOnly m_value As UInteger
        Public Sub New(value As UInteger)
            m_value = value
        End Sub
        Public Shared Widening Operator CType(value As UInteger) As WTPKT
            Return New WTPKT(value)
        End Operator
        Public Shared Widening Operator CType(value As WTPKT) As UInteger
            Return value.m_value
        End Operator
    End Structure

    Public Structure WintabAxis
        Public axMin As Integer
        Public axMax As Integer
    End Structure

    Public Structure WintabPacket
        Public pkContext As UInteger
        Public pkTime As UInteger
        Public pkX As Integer
        Public pkY As Integer
        Public pkNormalPressure As UInteger
    End Structure

    Public Structure WintabPacket64
        Public pkContext As ULong
        Public pkTime As UInteger
        Public pkX As Integer
        Public pkY As Integer
        Public pkNormalPressure As UInteger
    End Structure

    Public Structure WTExpKeyData
        Public nTablet As Byte
        Public nState As Byte
    End Structure

    Public Structure WintabPacketExt
        Public pkExpKey As WTExpKeyData
    End Structure

    Public Class MessageReceivedEventArgs
        Inherits EventArgs
        Public Sub New(message As Message)
            Me.Message = message
        End Sub
        Public ReadOnly Property Message As Message
    End Class

    Public Class CWintabContext
        Public ReadOnly Property hCtx As UInteger
        Public Property Name As String
        Public Property Options As UInteger
        Public Property PktData As UInteger
        Public Property InOrgX As Integer
        Public Property InOrgY As Integer
        Public Property InExtX As Integer
        Public Property InExtY As Integer
        Public Property OutExtY As Integer

        ' No tablet: the context cannot be opened.
        Public Function Open() As Boolean
            Return False
        End Function

        Public Function Close() As Boolean
            Return False
        End Function
    End Class

    Public Class CWintabData
        Public Sub New(context As CWintabContext)
        End Sub

        ' No tablet: no packet is ever delivered to the handler.
        Public Sub SetWTPacketEventHandler(handler As EventHandler(Of MessageReceivedEventArgs))
        End Sub

        Public Function GetDataPacket(hCtx As Integer, pktID As UInteger) As WintabPacket
            Return New WintabPacket
        End Function

        Public Function GetDataPacket64(hCtx As Integer, pktID As UInteger) As WintabPacket64
            Return New WintabPacket64
        End Function

        Public Function GetDataPacketExt(hCtx As Integer, pktID As UInteger) As WintabPacketExt
            Return New WintabPacketExt
        End Function
    End Class

    Public Class CWintabInfo
        Public Shared Function IsWintabAvailable() As Boolean
            Return False
        End Function

        Public Shared Function GetDefaultDigitizingContext(options As ECTXOptionValues) As CWintabContext
            ' The context carries only the passed options, with its name, handle and extents left
            ' empty or zero. WintabDN fills these from the driver's default digitizing context and
            ' combines the passed options with the driver's own.
            Return New CWintabContext With {.Options = CUInt(options)}
        End Function

        Public Shared Function GetTabletAxis(dimension As EAxisDimension) As WintabAxis
            ' Min and max are both zero here, whereas WintabDN reads the axis range from the
            ' tablet driver.
            Return New WintabAxis
        End Function
    End Class

    Public Class CWintabExtensions
        Public Shared Function GetWTExtensionMask(tag As EWTXExtensionTag) As UInteger
            Return 0
        End Function

        Public Shared Function ControlPropertyGet(hCtx As UInteger, tag As EWTXExtensionTag, tabletIndex As UInteger, controlIndex As UInteger, functionIndex As UInteger, propertyID As EWTExtensionTabletProperty, ByRef value As UInteger) As Boolean
            value = 0
            Return False
        End Function

        Public Shared Function ControlPropertySet(hCtx As UInteger, tag As EWTXExtensionTag, tabletIndex As UInteger, controlIndex As UInteger, functionIndex As UInteger, propertyID As EWTExtensionTabletProperty, value As UInteger) As Boolean
            Return False
        End Function

        Public Shared Function ControlPropertySet(hCtx As UInteger, tag As EWTXExtensionTag, tabletIndex As UInteger, controlIndex As UInteger, functionIndex As UInteger, propertyID As EWTExtensionTabletProperty, value As String) As Boolean
            Return False
        End Function
    End Class

End Namespace
