' Shared state: the watermark fraction and image drawn by AddWatermark, custom size values, a
' preview flag and an aspect-ratio limit.
Option Strict On
Option Explicit On 

Imports System

Module mdlGlobals

    Public Const WatermarkSize As Double = 0.2

    Public WatermarkImage As PixelMap
    Public CustomSizeWidth As Decimal
    Public CustomSizeHeight As Decimal
    Public Const PrintPreviewOnly As Boolean = False
    Public MaxAspectRatio As Object = 8

End Module
