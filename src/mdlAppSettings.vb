' Shared program name, version and purchase page, plus the registration code that AddWatermark
' compares with the stored registry setting.
Option Strict On
Option Explicit On 

Imports System

Module mdlAppSettings

    Public Const ApplicationName As String = "Photo Finesse"
    Public Const VersionNum As String = "2.04"
    Public Const RegName As String = "PhotFin"
    Public Const PurchaseURL As String = "https://sites.fastspring.com/examplestore/instant/photofinesse"
    Public RegCode As Object = "REGISTRATION-CODE-PLACEHOLDER"

End Module
