Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' What the junction code shares across junction kinds.
''' </summary>
Module modJctCommon

    ''' <summary>
    ''' The junction kinds by the numbers a junction's JctType holds.
    ''' </summary>
    Public Enum jcttypesfromSimulate
        jctNONE = 0
        jctBASIC = 1            'branch
        jctTANK = 2
        jctKNOWNFLOW = 3
        jctFLOWCHANGE = 5       'area change
        jctTHREEWAYVALVE = 6
        jctCONTROLVALVE = 9
        jctVALVE = 11
        jctHEATEXCH = 15
        jctPUMP = 17
        jctPUMPSYSTEM = 18
        jctHYDROUGS = 19        'hydraulic turbine
    End Enum

End Module
