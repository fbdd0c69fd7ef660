Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.IO

Partial Module SolveMod

    'set up constants for identifying magnitudes for tabulated pipe results
    Public Enum pipeMagnitudeEnum
        ''' <summary>
        ''' Values are one-based and explicit, so reordering the lines does not change any number.
        ''' </summary>
        pipeMagnitudeStaticInlet = 1 	        'static value of inlet to pipe
        pipeMagnitudeStaticOutlet = 2 	        'static value of outlet to pipe
        pipeMagnitudeStagInlet = 3 	           '	stag value of inlet to pipe
        pipeMagnitudeStagOutlet = 4             'stag value of outlet to pipe
        pipeMagnitudeMaximum = 5                'maximum (stagnation) of pipe
        pipeMagnitudeMinimum = 6                'dynamic value at end of pipe that has lowest pressure
        pipeMagnitudeStaticAverage = 7 	        ' average for the pipe
        ''' <summary>
        ''' Stagnation average for the pipe.
        ''' </summary>
        pipeMagnitudeStagAverage = 8
    End Enum

    ''' <summary>
    ''' Every failure code is negative and the numbering has gaps (no -13, -14, -28 or -29). Test
    ''' for failure with the sign, never by stepping through a range.
    ''' </summary>
    Enum SolverErrorEnum
        ''' <summary>
        ''' No initializer, so this is 0, the only non-negative member.
        ''' </summary>
        NO_ERRORS
        FLOWRATE_CONVERGENCE_ERROR = -1   'Flowrate did not converge
        PRESSURE_CONVERGENCE_ERROR = -2   'Pressure did not converge
        CANCEL_SOLVER = -3                'User cancels solver
        TEMPERATURE_CONVERGENCE_ERROR = -4   'Temperature did not converge
        GENERAL_ERROR = -5                'General error
        TEMPERATURE_FROM_ENTHALPY_ERROR = -6   'Error in Sub Tfrom_h
        HEAT_EXCHANGER_ERROR = -7   'error in heat exchanger numerical solutions
        PIPE_fluidVariablePropertiesHeatTransfer_ERROR = -8   'error in fluidVariablePropertiesHeatTransfer solution
        PIPE_HEAT_FLUX_ERROR = -9             'error in pipe conduction heat flux calculation
        REDLICHKWONG_ERROR = -10
        MACH_NUMBER_ITERATION_ERROR = -11    'iteration for upstream pipe mach number did not converge
        GENERALIZED_ENTHALPY_ERROR = -12
        LOG_MEAN_TEMP_PROBLEM = -15
        ENTHALPY_INTERPOLATION = -16
        MIXTURE_ENTHALPY_CONVERGENCE_ERROR = -17      'convergence error calculating gas mixture enthalpy
        VOL_FLOW_PUMP_ERROR = -18   'did not converge on pump equation w/ volume flow
        VOL_FLOW_CONTROL_VALVE_ERROR = -19                 'error in CV2 I term
        MATRIX_ERROR = -20   'Error in sub FactorU for singular matrix
        ENTHALPY_CONVERGENCE_ERROR = -21   'enthalpy did not converge
        REF_TEMPERATURE_ERROR = -22
        ENTHALPY_TABLE_LOOKUP_ERROR = -23   'error in thtable in thermut.f90
        COMPRESSIBILITY_FACTOR_ERROR = -24
        ADIABATIC_METHOD_ERROR = -25
        ISOTHERMAL_METHOD_ERROR = -26   'ISO method error
        INCONSISTENT_TRANSIENT_ERROR = -27
        PIPE_COSTS_NOT_ALL_DEFINED = -30   'does not have an associated material density
        JCT_COSTS_NOT_ALL_DEFINED = -31   'customized costs not defined
        OPTIMIZATION_SETUP_ERROR = -32
        OPTIMIZATION_SETUP_SIZE = -33
        UNARCHIVE_ERROR = -34   'Unarchive error
        PIPE_MATERIAL_NOT_IN_DB = -35
        RELIEF_VALVE_ITERATION_ERROR = -36   'Relief valve initialization iteration failed'
        TANK_LIQUIDLEVEL_ERROR = -37
        TANK_SURFACEPRESSURE_ERROR = -38
        MULTIFLUID_ERROR = -39     ' error in multifluid constuent composition and thermal properties
        GSC_SETUP_ERROR = -40
        FORCE_SET_ERROR = -41     'variable is forced to be set, but was already set
        STMCALC_ERROR = -50   'closure of unknown transient boundary conditions did not converge
        TRANSIENT_ITERATION_ERROR = -51   'Transient solution iteration error
        BAYER_DLL_ERROR = -52
        DETERMINE_LEG_ERROR = -53
        OUT_FILE_PERMISSIONS_ERROR = -54   'Test file write permissions
        FLUID_PROPERTY_ERROR = -55   'Fluid Property errors
        NO_REF_PRESSURE_ERROR = -56   'No reference pressure components, required for 'Enter by Pipe' mode
        SOLUTION_CONTROL_ERROR = -57
        FRICTION_FACTOR_CONVERGENCE_ERROR = -58
        VACUUM_VALVE_TEMPERATURE_ERROR = -60
        PUMP_FOUR_QUAD_ITERATION_ERROR = -61
        ARTIFICIAL_TRANSIENT_ERROR = -62
        PUMP_INERTIA_ERROR = -63
        ACCUMULATOR_ITERATION_ERROR = -64
        PUMP_SPEED_ITERATION_ERROR = -65
        INTERIOR_FLOW_ERROR = -66
        LOCAL_LOSS_ROOT_ERROR = -67   'Could not find suitable local loss coefficient
        VACUUM_VALVE_ITERATION_ERROR = -68
        PIPE_SECTION_ERROR = -69
        TRANSIENT_INPUT_ERROR = -70	    'Input wave source must be flowrate'
        NO_STEADY_SOLUTION_ERROR = -71	    'Transient solution was not steady at start'
        IMPROPER_PARTIAL_PIPE = -72  'Specified a partially filled pipe that has a connection to a mixing junction
        VALVE_ITERATION_ERROR = -74
        CAVITATION_ERROR = -75
        WEIR_ITERATION_ERROR = -76
        DUPLICATE_REF_PRESSURES = -77
        DGCM_VALVE_ITERATION_ERROR = -80
        DGCM_PUMP_ITERATION_ERROR = -81
        DGCM_GENCOMP_ITERATION_ERROR = -82
        DGCM_SPRAY_ERROR = -83
        DGCM_FOURQUAD_ITERATION_ERROR = -84
        DGCM_RELIEFVALVE_ITERATION_ERROR = -85
        CHKVLV_DECELERATION_OUTOFRANGE = -86 'check valve deceleration too large
        TSTEP_TOO_BIG = -87
        PROTECTION_ERROR = -99
        CONTINUOUS_ERROR = -100
        CONTINUOUS_ERROR_WK = -101
        CONTINUOUS_ERROR_BOUND = -102
        CONTINUOUS_ERROR_NCOLA1 = -103
        CONTINUOUS_ERROR_NCOLA2 = -104
        CONTINUOUS_INFEASIBLE_ERROR = -105
        NONPROGRESS_ERROR = -106
        PFADATA_ERROR = -110
        ''' <summary>
        ''' The discrete codes mirror the continuous ones at an offset of -100. For example, WK is
        ''' -101 and -201, and INFEASIBLE is -105 and -205.
        ''' </summary>
        DISCRETE_ERROR = -200
        DISCRETE_ERROR_WK = -201
        DISCRETE_ERROR_BOUND = -202
        DISCRETE_ERROR_NCOLA1 = -203
        DISCRETE_ERROR_NCOLA2 = -204
        DISCRETE_INFEASIBLE_ERROR = -205
        ''' <summary>
        ''' Set far apart from the other codes, at -999.
        ''' </summary>
        IGNORE_LOCAL_ITERATION_ERROR = -999
    End Enum

    ' Enumerations needed for Clock pipe control.
    Public Enum TeePatterns
        ''' <summary>
        ''' Later members count up from 1: DIV_RIGHT=1, CONV_RIGHT=2, DIV_LEFT=3, CONV_LEFT=4,
        ''' DIV_BRANCH=5, CONV_BRANCH=6. Diverging patterns are odd and converging ones even, so
        ''' inserting a member renumbers the rest.
        ''' </summary>
        TEE_DIV_RIGHT = 1
        TEE_CONV_RIGHT
        TEE_DIV_LEFT
        TEE_CONV_LEFT
        TEE_DIV_BRANCH
        TEE_CONV_BRANCH
    End Enum

    ''' <summary>
    ''' Values are implicit from 0: Resume=0, NewRun=1, Archive=2, Graph=3, Transient=4.
    ''' </summary>
    Enum runsolverEnum
        runsolverResume = 0
        runsolverNewRun
        runsolverArchive
        runsolverGraph
        RunSolverTransient
    End Enum


    ''' <summary>
    ''' Zero-based: Fluid=0, PipeID=1, PipeOD=2, Ins1OD=3, Ins2OD=4, Ins3OD=5, External=6. Each
    ''' insulation outside surface shares its number with that layer's wallNodeEnum member, but
    ''' Fluid and the pipe members do not line up.
    ''' </summary>
    Enum wallBoundaryEnum
        wallBoundaryFluid = 0	        'Temperature at fluid (clad) nodes
        wallBoundaryPipeID             'Temperature at pipe wall inside surface
        wallBoundaryPipeOD             'Temperature at pipe wall outside surface
        wallBoundaryPipeIns1OD         'Temperature at pipe wall INSULATION 1 outside surface
        wallBoundaryPipeIns2OD         'Temperature at pipe wall INSULATION 2 outside surface
        wallBoundaryPipeIns3OD         'Temperature at pipe wall INSULATION 3 outside surface
        wallBoundaryExternal             'Temperature at pipe external nodes
    End Enum

    ''' <summary>
    ''' One-based, unlike wallBoundaryEnum: Fluid=1, Pipe=2, Ins1=3, Ins2=4, Ins3=5, External=6.
    ''' Convert explicitly between the two enums rather than reusing a value.
    ''' </summary>
    Enum wallNodeEnum
        wallNodeFluid = 1     'Temperature at fluid (clad) nodes
        wallNodePipe
        wallNodePipeIns1       'Temperature at pipe wall INSULATION 1 node
        wallNodePipeIns2       'Temperature at pipe wall INSULATION 2 node
        wallNodePipeIns3       'Temperature at pipe wall INSULATION 3 node
        wallNodeExternal       'Temperature at external node
    End Enum

End Module
