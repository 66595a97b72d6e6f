' Extends the MapSuite Layer, built from a shapefile path, with a layer-type tag and an optional
' dynamic-layer string that callers can read or change after construction.
Imports MapSuite

Public Class RenderUSALayer
    Inherits Layer

    Public Enum LayerTypes
        USAStatic = 0
        USADynamicly = 1
        Custom = 2
    End Enum

    ''' <summary>
    ''' Stays Custom only if a caller assigns it; both constructors overwrite it.
    ''' </summary>
    Private mLayerType As LayerTypes = LayerTypes.Custom
    ''' <summary>
    ''' Stays empty unless the three-argument constructor or the DynamicLayer property sets it.
    ''' </summary>
    Private mDynamicLayer As String = ""

    Public Sub New(ByVal Shapefile As String, ByVal LayerType As LayerTypes)
        MyBase.New(Shapefile)
        mLayerType = LayerType
    End Sub
    Public Sub New(ByVal Shapefile As String, ByVal LayerType As LayerTypes, ByVal DynamicLayer As String)
        MyBase.New(Shapefile)
        mLayerType = LayerType
        mDynamicLayer = DynamicLayer
    End Sub

    Public Property LayerType() As LayerTypes
        Get
            Return mLayerType
        End Get
        Set(ByVal value As LayerTypes)
            mLayerType = value
        End Set
    End Property
    Public Property DynamicLayer() As String
        Get
            Return mDynamicLayer
        End Get
        Set(ByVal value As String)
            mDynamicLayer = value
        End Set
    End Property
End Class
