' Shares one object instance across the project, created as a plain Object.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module UpgradeSupport
    Friend OutlookApplication_definst As New Object
End Module
