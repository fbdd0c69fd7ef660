''' <summary>
''' Integer constants, one per named topic, grouped by numeric range: a run from 501 to 626, then
''' separate blocks in the 1500s, 2500s, 3000s, 3500s, 4000s, 5000s, 10000s and 11000s. There are no
''' methods, fields or shared state, so nothing depends on call order. Because they are Public Const
''' members of a Module, any code in the project can use them by bare name without qualifying them.
''' Each use is fixed when the code is compiled. The values are not unique across the module, so a
''' number alone does not always identify a single constant.
''' </summary>
Module HelpSource

    ''' <summary>
    ''' This run climbs in declaration order from 501 up to 626 (Turbine_Specifications_Window).
    ''' Apart from the two bend constants, every value in it lies in that span. Check new values
    ''' against the whole module, not only this run, because other blocks reuse numbers.
    ''' </summary>
    Public Const Additional_Minor_Losses As Integer = 501
    Public Const Annotations As Integer = 502
    Public Const Area_Change_Specifications_Window As Integer = 503
    Public Const Bill_of_Materials As Integer = 504
    Public Const Branch_Specifications_Window As Integer = 505
    Public Const Checklist_Topic As Integer = 506
    Public Const Control_Valve_Specifications_Window As Integer = 507
    Public Const Creating_Liquid_Mixtures As Integer = 508
    Public Const Pump_Configuration As Integer = 509
    Public Const Adding_Custom_Junction_Data_to_the_Component_Database As Integer = 510
    ''' <summary>
    ''' Database_Manager (511) and Browsing_Content_of_Databases (546) sit far apart in value even
    ''' though both deal with databases. Values follow the running sequence, not subject grouping.
    ''' </summary>
    Public Const Database_Manager As Integer = 511
    Public Const Dead_End_Specifications_Window As Integer = 512
    Public Const Editing_the_Component_Database As Integer = 513
    Public Const Bend_Specifications_Window As Integer = 514
    Public Const Workspace_Find As Integer = 515
    Public Const Assigned_Flow_Specifications_Window As Integer = 516
    Public Const Adding_Custom_Fluid_Properties_to_the_Fluid_Database As Integer = 517
    Public Const General_Component_Specifications_Window As Integer = 518
    Public Const General_Preferences As Integer = 519
    Public Const Global_Junction_Editing As Integer = 520
    Public Const Global_Pipe_Editing As Integer = 521
    Public Const Select_Graph_Data_Window As Integer = 522
    Public Const Creating_and_Managing_Saved_Groups As Integer = 523
    Public Const Heat_Exchanger_Specifications_Window As Integer = 524
    Public Const Model_Data_Control_Window As Integer = 525
    Public Const Adding_Custom_Pipe_Insulations_to_the_Insulation_Database As Integer = 526
    Public Const Solution_Progress_Window As Integer = 527
    Public Const Jet_Pump_Specifications_Window As Integer = 528
    Public Const Adding_Custom_Pipe_Materials_to_the_Material_Database As Integer = 529
    Public Const Orifice_Specifications_Window As Integer = 530
    Public Const Output_Control_Window As Integer = 531
    Public Const Parameter_and_Unit_Preferences As Integer = 532
    Public Const Pipe_Specifications_Window As Integer = 533
    Public Const Pipe_Segments As Integer = 534
    Public Const Assigned_Pressure_Specifications_Window As Integer = 535
    Public Const The_Role_of_Pressure_Junctions As Integer = 536
    Public Const Print_Format As Integer = 537
    Public Const Print_Preview_Special As Integer = 538
    Public Const Pump_Specifications_Window As Integer = 539
    Public Const Renumbering_the_Workspace_Objects As Integer = 540
    Public Const Reservoir_Specifications_Window As Integer = 541
    ''' <summary>
    ''' The case of the names is kept as written (lower-case "flip" here). Code refers to these
    ''' names exactly, so renaming one means updating every use site.
    ''' </summary>
    Public Const Scale_flip_Workspace_Description As Integer = 542
    Public Const Scenario_Manager As Integer = 543
    Public Const Screen_Specifications_Window As Integer = 544
    Public Const Select_Special As Integer = 545
    Public Const Browsing_Content_of_Databases As Integer = 546
    Public Const Workspace_Size_Description As Integer = 547
    Public Const Solution_Control As Integer = 548
    Public Const Sort_Tables As Integer = 549
    Public Const Spray_Discharge_Specifications_Window As Integer = 550
    Public Const System_Properties As Integer = 551
    Public Const Tee_Wye_Specifications_Window As Integer = 552
    Public Const Toolbox_Preferences As Integer = 553
    Public Const Valve_Specifications_Window As Integer = 554
    Public Const Venturi_Specifications_Window As Integer = 556
    Public Const Visual_Report_Control As Integer = 557
    Public Const Volume_Balance_Specifications_Window As Integer = 558
    Public Const Display_of_Pipes_and_Junctions_on_Workspace As Integer = 559
    Public Const Workspace_Preferences As Integer = 560
    Public Const Copy_Graphics As Integer = 561
    Public Const Export_as_Picture As Integer = 562
    Public Const Resistance_Curves_As_General_Polynomials As Integer = 563
    Public Const Moving_Pipe_and_Junction_Labels As Integer = 564
    Public Const Problems_loading_the_Graphics_Server As Integer = 565
    Public Const Information_on_Software_Installation As Integer = 566
    Public Const Open_Model_Using_Last_Scenario As Integer = 567
    Public Const Open_Menu As Integer = 568
    Public Const Import_Graph_Data As Integer = 569
    Public Const Merging_Models As Integer = 570
    Public Const Save_Graph_Data_As As Integer = 571
    Public Const Save_Graph_As As Integer = 572
    Public Const Save_Output_As As Integer = 573
    Public Const Save_As As Integer = 574
    Public Const Command_Buttons_in_Output_Control As Integer = 575
    Public Const Saving_Visual_Report_Layouts As Integer = 576
    Public Const Load_Background_Picture As Integer = 577
    Public Const Running_Models_in_Batch_Mode As Integer = 578
    Public Const Print_Menu As Integer = 579
    Public Const Print_Setup As Integer = 580
    'External Help Source Text----------------------------------------------------------------------
    Public Const Overview_of_RENVEVIA_Fathom_7_0 As Integer = 581    'Only if origin program is RENVEVIA_FATHOM
    ''' <summary>
    ''' This shares 581 with the Fathom constant directly above and with Overview_of_PSIM further
    ''' down. The neighbouring comments tie each one to a different origin program, so one number
    ''' stands for whichever overview applies. Code that maps 581 back to a name cannot tell the
    ''' three apart.
    ''' </summary>
    Public Const Overview_of_RENVEVIA_Mercury_9 As Integer = 581
    '-----------------------------------------------------------------------------------------------
    Public Const Duplicate_Special As Integer = 582
    Public Const Poor_Pump_Curve_Fits As Integer = 583
    Public Const Database_Verification_Window As Integer = 584
    Public Const Fluid_Properties_for_Pipes As Integer = 585
    Public Const Transfer_Results_to_Initial_Guesses As Integer = 586
    Public Const Raw_Data_Changes As Integer = 587
    Public Const Warnings As Integer = 588
    Public Const Keyboard_Shortcuts_for_Workspace As Integer = 589
    Public Const Suggest_Pump As Integer = 590
    Public Const Check_Valve_Specifications_Window As Integer = 591
    Public Const Relief_Valve_Specifications_Window As Integer = 592
    Public Const Three_Way_Valve_Specifications_Window As Integer = 593
    Public Const Undefined_Objects_Window As Integer = 594
    Public Const Cost_Settings_Window As Integer = 595
    Public Const Fluid_Groups As Integer = 596
    Public Const Converting_models_and_databases_from_RENVEVIA_Fathom_or_Mercury As Integer = 597
    Public Const Auxiliary_Graph_Formatting_window As Integer = 598
    Public Const Energy_Cost_Database As Integer = 599
    Public Const Importing_Excel_Data As Integer = 600
    Public Const Save_Model_Data_As As Integer = 601
    Public Const Customizing_Additional_Pipe_Losses As Integer = 602
    Public Const Control_Valve_Failure_Action_if_Setpoint_Not_Achievable As Integer = 603
    Public Const Customize_Units As Integer = 604
    Public Const Cost_Summary_Window As Integer = 605
    Public Const Tips_for_Using_Orthogonal_Drawing_Features As Integer = 606
    Public Const Pump_vs_System_Curve_Methods As Integer = 607
    ''' <summary>
    ''' Chempak_Data_Not_Found (608) belongs to this run. The Chempak constant in the 1500s block
    ''' below has a different value, so the two do not collide.
    ''' </summary>
    Public Const Chempak_Data_Not_Found As Integer = 608
    Public Const Creating_Gas_Mixtures As Integer = 609
    'External Help Source Text----------------------------------------------------------------------
    Public Const Overview_of_PSIM As Integer = 581    'Only if origin program is waterhammer
    '-----------------------------------------------------------------------------------------------
    Public Const Compressor_Fan_Configuration As Integer = 611

    'External Help Source Text----------------------------------------------------------------------
    Public Const Overview_of_RENVEVIA_Impulse_4_0 As Integer = 612    'Only if origin program is PFAnec
    '-----------------------------------------------------------------------------------------------

    Public Const Compressor_Fan_Specifications_Window As Integer = 613
    ''' <summary>
    ''' Tank (614) and Separator (615) follow Compressor_Fan_Specifications_Window (613) after the
    ''' Impulse overview took 612. Unlike 581, the 612 and 616 overview values each belong to one
    ''' constant only.
    ''' </summary>
    Public Const Tank_Specifications_Window As Integer = 614
    Public Const Separator_Specifications_Window As Integer = 615

    'External Help Source Text----------------------------------------------------------------------
    Public Const Overview_of_RENVEVIA_Arrow_4_0 As Integer = 616    'Only if origin program is RENVEVIA_Compflo
    '-----------------------------------------------------------------------------------------------

    Public Const Poor_Compressor_Fan_Curve_Fits As Integer = 617
    ''' <summary>
    ''' The run continues from 617 after the Arrow overview's 616 and ends at 626 with
    ''' Turbine_Specifications_Window.
    ''' </summary>
    Public Const Gas_Accumulator_Specifications_Window As Integer = 618
    Public Const Suggest_Compressor_Fan_Window As Integer = 619
    Public Const Liquid_Accumulator_Specifications_Window As Integer = 620
    Public Const Surge_Tank_Specifications_Window As Integer = 621
    Public Const Vacuum_Breaker_Valve_Specifications_Window As Integer = 622
    Public Const Steady_Solution_Control As Integer = 623
    Public Const Renumber_Increment As Integer = 624
    Public Const Weir_Specifications_Window As Integer = 625
    Public Const Turbine_Specifications_Window As Integer = 626
    ''' <summary>
    ''' Bend_3_K (10607) and Bend_EquivLen (10611) are declared inside the 501–626 run but take
    ''' five-digit values. Their neighbours therefore give no hint of their numbers; check the
    ''' 10000s values elsewhere in the module before choosing one nearby.
    ''' </summary>
    Public Const Bend_3_K As Integer = 10607      '45 degree butt welded bend.
    Public Const Bend_EquivLen As Integer = 10611      'Miter bend; default for multiplier method of estimating losses for an unspecified bend.

    'These are used to display various documents in the main help system
    Public Const Walk_Through_Example As Integer = 10001
    'Chempak messages
    Public Const Chempak_Technical_Information As Integer = 1501
    '************** Begin Waterhammer Assistant topics ********************************
    Public Const Waterhammer_Assistant As Integer = 2501         'Main
    ''' <summary>
    ''' Together with Waterhammer_Assistant (2501), this block uses 2501 through 2507 and then 2511.
    ''' The Diameter_Window value 2511 is not reused by the optimization constants that follow.
    ''' </summary>
    Public Const Section_Pipes As Integer = 2502
    Public Const Output_File_Time_Frame As Integer = 2503
    Public Const Combining_Pipes As Integer = 2504
    Public Const Exporting_Force_Data As Integer = 2505
    Public Const Including_Friction_And_Momentum As Integer = 2506
    Public Const WarningsAboutForceCalculations As Integer = 2507
    ''' <summary>
    ''' 2511 is the only value in this block above 2507. The values 2508 to 2510 are not assigned
    ''' here.
    ''' </summary>
    Public Const Diameter_Window As Integer = 2511
    '************** End Waterhammer Assistant topics ********************************
    Public Const Optimization_Summary_Window As Integer = 2501
    Public Const Pipe_Optimization_Parameters_Window As Integer = 2502
    Public Const Pump_Optimization_Parameters_Window As Integer = 2503
    Public Const Control_Valve_Optimization_Parameters_Window As Integer = 2504
    Public Const General_Junction_Optimization_Parameters_Window As Integer = 2505
    Public Const Optimization_Control_Window As Integer = 2506
    ''' <summary>
    ''' Flange_Database (2508) and the values from 2512 upward appear only in this block. They do
    ''' not overlap the Waterhammer numbers.
    ''' </summary>
    Public Const Flange_Database As Integer = 2508
    Public Const Advanced_Optimization_Control_window As Integer = 2512
    Public Const Link_Selected_Pipes As Integer = 2514
    Public Const Pipe_Size_Range_Set_Definition As Integer = 2515
    Public Const Pipe_Linking_Definition As Integer = 2516
    Public Const Dependent_Design_Case_Definition As Integer = 2519
    Public Const Maximum_Cost_Group_Definition As Integer = 2520
    Public Const Constraint_Set_Definition As Integer = 2521
    Public Const Optimizing_Duct_Systems As Integer = 2522
    Public Const Optimization_Assistant As Integer = 2523

    ''' <summary>
    ''' Superfile_Features (2524) and Add_Duct_Sizes (2525) continue the 25xx numbering straight
    ''' after Optimization_Assistant (2523).
    ''' </summary>
    Public Const Superfile_Features As Integer = 2524
    Public Const Add_Duct_Sizes As Integer = 2525

    ''' <summary>
    ''' The Kbase and cost constants form a contiguous run from 3001 to 3011, one value each, with
    ''' no repeats.
    ''' </summary>
    Public Const Kbase_Build_Window As Integer = 3001
    Public Const Kbase_Edit_Window As Integer = 3002
    Public Const Kbase_Read_Window As Integer = 3003
    Public Const Kbase_Delete_Window As Integer = 3004
    Public Const Cost_Database_Window As Integer = 3005
    Public Const Scale_Tables As Integer = 3006
    Public Const Using_Cost_Databases As Integer = 3007
    Public Const Cost_Database_Overview As Integer = 3008

    ''' <summary>
    ''' Maximum_Cost_Group is 3009, separate from Maximum_Cost_Group_Definition at 2520. The two
    ''' similar names stand for different numbers.
    ''' </summary>
    Public Const Maximum_Cost_Group As Integer = 3009

    Public Const Aspen_Icarus_Kbase As Integer = 3010
    Public Const Cost_Application_Manager As Integer = 3011
    ''' <summary>
    ''' Transient_Control_Window is the only constant in the 3500s.
    ''' </summary>
    Public Const Transient_Control_Window As Integer = 3501
    ''' <summary>
    ''' Examples_Overview (4001) and the two Goal Seek constants (4002, 4003) make up the whole
    ''' 4000s block.
    ''' </summary>
    Public Const Examples_Overview As Integer = 4001

    Public Const Goal_Seek_and_Control_Adjustments As Integer = 4002
    Public Const Goal_Seek_and_Control_Manager As Integer = 4003

    ''' <summary>
    ''' The 5000s block runs from 5001 up to 5008 and covers both the solids and system-property
    ''' constants and the graph-formatting constants.
    ''' </summary>
    Public Const Estimating_M_From_Recorded_Data As Integer = 5001
    Public Const Solids_Databases As Integer = 5002
    Public Const System_Properties_with_NSL As Integer = 5004
    Public Const System_Properties_ATKF_Info As Integer = 5005
    Public Const Reference_Density As Integer = 5006

    ''' <summary>
    ''' Quick (5007) and Detailed (5008) graph formatting take consecutive values directly after
    ''' Reference_Density (5006).
    ''' </summary>
    Public Const Quick_Graph_Formatting As Integer = 5007
    Public Const Detailed_Graph_Formatting As Integer = 5008

    ''' <summary>
    ''' These three values share the five-digit range with Walk_Through_Example (10001) and the two
    ''' bend constants (10607, 10611), but they are declared separately. Search the whole module
    ''' before adding a value in the 10000s.
    ''' </summary>
    Public Const Effect_of_Pipe_Sectioning_on_Transient_Run_Times As Integer = 10393
    Public Const Estimating_Swing_Check_Valve_Inertia As Integer = 10570
    Public Const Estimating_Swing_Check_Valve_Submerged_Weight As Integer = 10571

    ''' <summary>
    ''' The last block runs from 11000 to 11002. PFA_Section_Pipes (11002) has a different value
    ''' from the Waterhammer Section_Pipes (2502), so the two section-pipes names do not share a
    ''' number.
    ''' </summary>
    Public Const PFAPanel_UC_Help_Button As Integer = 11000
    Public Const Pulsation_Setup_Window As Integer = 11001
    Public Const PFA_Section_Pipes As Integer = 11002

End Module
