#Region "Imports"
Option Explicit On

#End Region

''' <summary>
''' Only NoAction has an explicit value. Every later member is one more than the one before, so
''' ShowStartMenu is 1 and ShowUserSelector is 2. Adding, removing or reordering a member renumbers
''' every member after it, which matters wherever these values are stored or compared as integers.
''' </summary>
Public Enum Action
    '******************************************************************************************************************
    ' Menu Actions
    '******************************************************************************************************************
    NoAction = 0                                    'No Action

    'Menu Level 0
    ShowStartMenu                                   'Show initial start menu
    ''' <summary>
    ''' NoAction is 0, so an Action variable that was never assigned reads as NoAction.
    ''' </summary>
    ShowUserSelector                                'Show user name selector
    ShowUsersWithAdminSelector                      'Show user with admin privilege name selector
    EvaluateUserLogIn                               'Evaluate user log in         
    ShowCompanySelector                             'Show company selector
    ShowHomePageLogIn                               'Show homepage login menu set
    ShowHomePage                                    'Show homepage menu set

    'Menu Level 1
    ShowMixMenu                                     'Show mix menu set
    ''' <summary>
    ''' The "Menu Level" headings, blank lines and banner comments only group members. They do not
    ''' affect numbering, so the menu level is not encoded in the value. ShowMixMenu is 8 and this
    ''' member is 9.
    ''' </summary>
    ShowAdjustmentMenu                              'Show adjustment menu set
    ShowUserStatus                                  'Show the status screen
    ShowEquipmentStatus                             'Show equipment status screen

    'Menu Level 2
    ShowPenOnOffSelector                            'Show the pen on/off multi-select menu
    ''' <summary>
    ''' The digits in PenSearch4, PenSearch28 and PenSearch8 belong to the names, not the values.
    ''' PenSearch4 is 13, PenSearch28 is 14 and PenSearch8 is 57.
    ''' </summary>
    PenSearch4                                      'Search in stand alone mode
    ''' <summary>
    ''' This member and PenSearch4 are separate values, so each search mode can be handled on its
    ''' own path.
    ''' </summary>
    PenSearch28                                     ' Search in fully functional mode
    PenOnOffToggle                                  'Toggle a pen as on or off
    ShowPenCountSelector                            'Show pen count selector
    PenCountEntry                                   'Show pen count manual entry screen
    ShowPeriodAdjustPeriodSelector                  'Show period adjustment period selector
    ShowPeriodAdjustFeedingSelector                 'Show period adjustment feeding selector
    PeriodAmountEntry                               'Show period adjustment manual entry screen
    ShowPenCountHistoryPage                         'Show pen count history page
    ShowPenPeriodHistoryPage                        'Show pen period history page for stand-alone mode
    ShowPenPeriod28HistoryPage                      'Show pen period history page by load-code
    ShowDailyAdjustFeedingSelector                  'Show daily adjustment feeding selector
    DailyAmountEntry                                'Show daily adjustment manual entry screen
    ShowPenDailyHistoryPage                         'Show pen daily history page
    ShowDryMatterAdjustSelector                     'Show dry matter adjustment selector
    DryMatterEntry                                  'Show dry matter manual entry screen
    ShowDryMatterHistoryPage                        'Show dry matter history page
    ShowSingleRecipeAdjustSelector                  'Show single recipe adjustment selector for specific pen
    ShowSingleRecipeIngredientSelector              'Show single recipe ingredient selector
    ShowSingleRecipeIngredientSwapSelector          'Show single recipe ingredient swap selector
    SwapSingleRecipeIngredient                      'Swap the selected ingredient in the selected recipe
    SwapIngredientForAllRecipeSelector              'Swap the selected ingredient in all recipes for pens
    ShowAllRecipeIngredientSwapSelector             'Show ingredient swap selector
    SwapAllRecipeIngredients                        'Swap the selected ingredient in all recipes for pens
    ShowIngredientOrderRecipeSelector               'Show ingredient order recipe selector
    ShowRecipeIngredientOrderSelector               'Show ingredient order selector
    IngredientOrderEntry                            'Show ingredient order manual entry screen
    ShowAlternateRecipeSelector                     'Show alternate recipe selector for specific pen
    ShowAlternateRecipeSwapSelector                 'Show recipe swap selector
    SwapAlternateRecipe                             'Current alt. recipe becomes primary, old primary first alt.       
    ShowBatchPremixSelector                         'Show batch mix premix selector
    ShowBatchRecipeSelector                         'Show batch mix recipe selector
    ShowBatchIngredientSelector                     'Show batch mix ingredient selector
    ShowBatchAutoSizeIngredientSelector             'Show Batch AutoSize First Ingredient Selector
    ShowBatchAutoSizeRecipeSelector                 'Show Batch AutoSize Recipe Selector here
    ShowBatchByPenListRecipeSelector                'Show Batch By Pen List Recipe Selector here
    ShowBatchByPenListPenSelector                   'Show the pens in stored list for the BatchByPenList
    ShowPremixStartPage                             'Show the start page for the batch premix page
    ShowBatchRecipeStartPage                        'Show the start page for the batch recipe page
    ShowBatchIngredientStartPage                    'Show the start page for the batch ingredient page
    ShowBatchAutoSizeStartPage                      'Show the start page for the batch autosize page
    ShowBatchByPenListStartPage                     'Show the start page for the batch by pen list page
    AdjustBatchSize                                 'Show batch size adjust page
    BatchByPenListTogglePen                         'Toggle a pen in the by pen list batch on or off
    ''' <summary>
    ''' This member's value comes from its position in the list (57), not from the digit in its
    ''' name.
    ''' </summary>
    PenSearch8                                      'Search for a pen to take off the batch by pen list
    StartBatchPremixLoad                            'Start the batch premix loading operation
    StartBatchRecipeLoad                            'Start the batch recipe loading operation
    StartBatchIngredientLoad                        'Start the batch ingredient loading operation
    StartBatchAutoSizeLoad                          'Start the batch autosize loading operation
    StartBatchByPenListLoad                         'Start the batch by pen list loading operation
    ShowBatchPremixDropSelector                     'Show the drop location selector for premix batch
    SetPremixDropLocation                           'Set the drop location for the premix batch
    ShowBatchPenDropSelector                        'Show the pen drop selector for batch operations
    SetPenDropLocation                              'Set the drop pen for batch drops
    ''' <summary>
    ''' Handoff start members exist only for premix, recipe and ingredient loads. There is no
    ''' handoff member for auto-size or by-pen-list loads.
    ''' </summary>
    StartHandoffPremixLoad                          'Start handoff premix load
    StartHandoffRecipeLoad                          'Start handoff recipe load
    StartHandoffIngredientLoad                      'Start handoff ingredient load

    'Menu Level 2.1 extension for balance due
    AutoScriptPeriodSelector                        'Display the auto script period selector
    ''' <summary>
    ''' Numbering continues straight on from the previous group. AutoScriptPeriodSelector is 70 and
    ''' this member is 71.
    ''' </summary>
    ManualScriptPeriodSelector                      'Display the manual script period selector
    ScriptByPenPeriodSelector                       'Display the script by pen period selector
    BalanceDuePeriodSelector                        'Display the Balance Due Period Selector
    BalanceDuePenPage                               'Display the Balance Due Pen Page for the selected pen

    'Menu Level 3
    ShowManualLoadSelector                          'Show the manual load ingredient selector
    ''' <summary>
    ''' ShowManualLoadSelector, the first Level 3 member, is 75. The level heading does not reset
    ''' the count.
    ''' </summary>
    ShowPenLoadPenSelector                          'Show the pen load pen selector 
    ShowPenLoadSelector                             'Show the pen load ingredient selector
    ShowAutoScriptStartPage                         'Show start Page for automated script loading
    ShowManualScriptStartPage                       'Show start page for manual script loading
    ShowPenLoadScriptStartPage                      'Show start Page for By Pen script loading
    StartAutoScriptLoad                             'Start the auto script loading operation
    StartManualLoad                                 'Start the scripted ingredient loading operation
    StartByPenLoad                                  'Start the scripted load by pen loading operation
    ''' <summary>
    ''' The Refresh members are separate values from the matching Show members, so a refresh can be
    ''' told apart from a first display.
    ''' </summary>
    RefreshManualLoadSelector                       'Refresh the manual load selector
    RefreshPenLoadSelector                          'Refresh the pen load selector
    RefreshBalanceDuePage                           'Refresh the balance due page

    'Menu Level 3 cleanup specific
    ShowCleanupPenIngredientSelector                'Show ingredient selector for cleanup
    ''' <summary>
    ''' The cleanup group starts at 87 with ShowCleanupPenIngredientSelector.
    ''' </summary>
    ShowCleanupPenListIngredientSelector            'Show ingredient selector for pen list cleanup
    ShowCleanupPenSelector                          'Show cleanup pen selector
    ShowCleanupPenListSelector                      'Show cleanup pen selector
    SetCleanupPenIngredient                         'Set ingredient for cleanup
    SetCleanupPenListIngredient                     'Set ingredient selector for pen list cleanup
    AddCleanupPenListLocation                       'Add new pen to list of cleanup locations
    RemoveCleanupPenListLocation                    'Remove an existing pen from list of cleanup locations
    ShowSelectedCleanupPenLocations                 'Show selected pen locations
    StartPenCleanup                                 'Show cleanup conifirmation screen and start cleanup
    StartPenListCleanup                             'Show cleanup confirmation screen and start pen list cleanup
    ShowNextCleanupPenSelector                      'Show next pen cleanup pen selector
    StartNextPenCleanup                             'Start next pen cleanup in list of pens
    StartNextPenListCleanup                         'Start next pen in the pen list cleanup list
    ShowCleanupPeriodSelector                       'Show period selector for period specific cleanup
    ShowPeriodCleanupScriptSelector                 'Show cleanup selector script selector for period specific cleanup

    'Menu Level 4 cleanup specific
    CleanupResumeLoad                               'Resume the cleanup process for loads (scripted)
    ''' <summary>
    ''' CleanupResumeLoad is 103, following on from the Level 3 cleanup group, which ends at 102.
    ''' </summary>
    StartScriptedCleanupRecipe                      'Start a scripted cleanup loading process
    StartCleanupFillerLoad                          'Start loading cleanup filler (special recipe) ingredients
    StartCleanupIngredientLoad                      'Start loading a cleanup ingredient
    CleanupRecipeAbort                              'Cleanup was aborted at recipe drop transition point


    '******************************************************************************************************************
    ' Common Action
    '******************************************************************************************************************

    'Drop transition level
    ShowCleanupDropSelector                         'Show the cleanup drop pen selector
    ''' <summary>
    ''' The "Common Action" banner does not restart numbering. ShowCleanupDropSelector is 108 and
    ''' this member is 109.
    ''' </summary>
    SetCleanupDropLocation                          'Set the cleanup drop pen

    'Load transition levels
    MixStartFormReshow                              'Show the mix menu screen again

    'Load ingredient transition level menu
    ShowLoadIngredientPreview                       'Show Ingredient Preview Screen

    'Drop location menus
    ShowLoadDropPreview                             'Show Drop Preview Screen

    'Alternate system configuration
    ShowAliasConfigSelector                         'Show the alternate system config selector
    ''' <summary>
    ''' The alias configuration group runs from 113 (ShowAliasConfigSelector) to 120
    ''' (ProcessAliasTypeChoice).
    ''' </summary>
    ShowAliasIdSelector                             'Show particular alias selector
    ShowAliasTypeSelector                           'Show Alias Type Selector
    ToggleMobileDrops                               'Toggle mobile device drop use status
    ToggleMobileLoads                               'Toggle mobile device load use status
    ProcessAliasConfigChoice                        'Process alias configuration system
    ProcessAliasIDChoice                            'Process alias selection choice
    ProcessAliasTypeChoice                          'Process alias type choice

    'Delivery makeup system menu
    ShowStationaryTruckDropSelector                 'Show the truck drop selector
    ''' <summary>
    ''' The delivery makeup group runs from 121 to 126.
    ''' </summary>
    SetStationaryDrop                               'Set the truck to drop stationary truck recipe
    SetDeliveryPeriod                               'Set the period for which recipe is to be dropped
    ShowDeliveryMixerSelector                       'Show delivery mix system mixer selector
    SetDeliveryMixer                                'Set the selected mixer for drop to delivery system
    ShowDeliveryRecipeSelector                      'Show the delivery recipe selector for displaying available delivery recipes

    'Stationary request
    ShowStationaryRequestSelector                   'Show stationary truck request selector
    ''' <summary>
    ''' The stationary request group runs from 127 to 133.
    ''' </summary>
    ShowDeliveryPenSelector                         'Show the delivery pen multi-selector
    DeliveryPenListTogglePenDrop                    'Toggle the pen to be dropped into or not
    StartManualDeliveryLoad                         'Start the automated delivery loading operation
    StartStationaryRequest                          'Start the stationary request load operation
    StartAutoDeliveryMode                           'Start the automatic delivery mode
    SetAutoStationaryDrop                           'Set the truck to drop stationary truck recipe in auto mode
    '******************************************************************************************************************
    ' Predefined Custom Changes Actions
    '******************************************************************************************************************
    Custom8
    ''' <summary>
    ''' Custom8 is 134 and this member is 135. New members added after the last one leave all
    ''' existing values unchanged.
    ''' </summary>
    BunkScoreSort                                   'Bunk Score sort utilizing Central Server
    BatchRec = ShowBatchIngredientSelector          'Selector icon 4 on the batch recipe list
    BatchIng = ShowBatchRecipeSelector              'Selector icon 4 on the batch ingredient list
    LogInToCompany = BunkScoreSort + 1              'Log in to the company chosen from the company list

End Enum
