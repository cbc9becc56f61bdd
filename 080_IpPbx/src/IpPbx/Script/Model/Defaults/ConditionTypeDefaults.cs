/*
 * Builds fresh default parameter trees for four kinds of conditions: situation, time, call and
 * exception. Each of these four builders starts from an empty Params, adds top-level nodes, hangs
 * children under them through their Params collections, and calls
 * CreateParentContextRelations(null) as its last step before returning. The weekday list and the
 * time-period category come from two public helpers that make no such call themselves; the time
 * and exception builders embed them and make the call afterwards. Alternatives that exclude each
 * other share a ToggleGroupName (DAY, CALLFROM, CALLSTO or EXCEPT), and display texts are taken
 * from Resources.
 */
using System;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Properties;

namespace IpPbx.Script.Model.Defaults
{
   /// <summary>
   /// Zentrale Verwaltung der Defaults für alle Conditiontypen sowie deren Parameter.
   /// </summary>
   public class ConditionTypeDefaults
   {
      /// <summary>
      /// Erstellt die Defaults-Parameterliste für Situationsbedingungen
      /// </summary>
      /// <returns>The parameter list for situation conditions.</returns>
      public static Params CreateParameterListForSituationConditions()
      {
         // The top-level list holds a single node, the AllSituations condition, and every
         // situation flag is one of its children.
         Params l = new Params();
         // Both DefaultEnabled and Enabled are set to true, so the root condition is on both in
         // the default and in this freshly built instance.
         var categorySituations = new ParamCondition
         {
            Name = "AllSituations",
            Disp = Resources.IDS_PARAM_AllSituations_DISP,
            Desc = Resources.IDS_PARAM_AllSituations_DESC,
            Type = EParamType.eBool,
            Order = 1,
            DefaultEnabled = true,
            Enabled = true
         };
         // The condition is added before its children, which works because the list keeps the same
         // object. It relies on a new ParamCondition having a non-null Params collection;
         // otherwise the Add calls below would throw.
         l.Add(categorySituations);
         // Each situation flag is an eBool whose default is the capitalised string "False", so
         // every flag starts off.
         categorySituations.Params.Add(
            new ParamType {
               Name = "IsAway",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_IsAway_DISP,
               Desc = Resources.IDS_PARAM_IsAway_DESC,
               Type = EParamType.eBool,
               Order = 2
            });
         // No situation flag sets a ToggleGroupName, so unlike the time and call lists they form
         // no toggle group.
         categorySituations.Params.Add(
            new ParamType
            {
               Name = "IsDoNotDisturb",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_IsDoNotDisturb_DISP,
               Desc = Resources.IDS_PARAM_IsDoNotDisturb_DESC,
               Type = EParamType.eBool,
               Order = 3
            });
         // Orders follow the order of the Add calls: IsAway 2, IsDoNotDisturb 3, IsLoggedIn 4,
         // IsBusy 5.
         categorySituations.Params.Add(
            new ParamType
            {
               Name = "IsLoggedIn",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_IsLoggedIn_DISP,
               Desc = Resources.IDS_PARAM_IsLoggedIn_DESC,
               Type = EParamType.eBool,
               Order = 4
            });
         categorySituations.Params.Add(
            new ParamType
            {
               Name = "IsBusy",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_IsBusy_DISP,
               Desc = Resources.IDS_PARAM_IsBusy_DESC,
               Type = EParamType.eBool,
               Order = 5
            });
         // NotLoggedIn jumps to Order 8, leaving 6 and 7 unused in this list, although it is added
         // directly after IsBusy.
         categorySituations.Params.Add(
            new ParamType
            {
               Name = "NotLoggedIn",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_NotLoggedIn_DISP,
               Desc = Resources.IDS_PARAM_NotLoggedIn_DESC,
               Type = EParamType.eBool,
               Order = 8
            });

         // Runs only after every node is attached, so the full tree, including the last flag, is
         // present when it is called. null is passed because the top-level list has no parent
         // here.
         l.CreateParentContextRelations(null);
         // Each call returns a newly built tree, so separate callers never share Param instances.
         return l;
      }//CreateParameterListForSituationConditions

      /// <summary>
      /// Erstellt die Defaults-Parameterliste für das Timermodul
      /// </summary>
      /// <returns>The parameter list for time conditions.</returns>
      public static Params CreateParameterListForTimeConditions()
      {
         // Built like the situation list: a single AnyTime condition, on by default, wraps all
         // time options.
         Params l = new Params();
         // Radiogroup global 
         var categoryGlobal = new ParamCondition
         {
            Name = "AnyTime",
            Disp = Resources.IDS_PARAM_AnyTime_DISP,
            Desc = Resources.IDS_PARAM_AnyTime_DESC,
            Type = EParamType.eBool,
            DefaultEnabled = true,
            Enabled = true,
            Order = 1
         };
         // The condition is added first and then filled through its Params collection, as in the
         // situation list.
         l.Add(categoryGlobal);
         // radiogroup day
         categoryGlobal.Params.Add(
            new ParamType
            {
               Name = "OnWeekends",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_OnWeekends_DISP,
               Desc = Resources.IDS_PARAM_OnWeekends_DESC,
               Type = EParamType.eBool,
               ToggleGroupName = "DAY",
               Order = 2
            });
         // OnWeekends, DuringTheWeek and DayOfWeek share the DAY toggle group and all default to
         // "False", so no day choice is selected in the defaults.
         categoryGlobal.Params.Add(
            new ParamType 
            {
               Name = "DuringTheWeek",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_DuringTheWeek_DISP,
               Desc = Resources.IDS_PARAM_DuringTheWeek_DESC,
               Type = EParamType.eBool,
               ToggleGroupName = "DAY",
               Order = 3
            });

         // This is a category rather than a plain flag because it carries the seven weekday flags
         // from CreateParameterListForDaysInWeek. It is the third member of the DAY group, with
         // Order 4.
         categoryGlobal.Params.Add(
            new ParamCategory 
            {
               Name = "DayOfWeek",
               DefaultValue = "False",
               Disp = Resources.IDS_PARAM_DayOfWeek_DISP,
               Desc = Resources.IDS_PARAM_DayOfWeek_DESC,
               Params = CreateParameterListForDaysInWeek(),
               Type = EParamType.eBool,
               ToggleGroupName = "DAY",
               Order = 4
            });

         // The two time-period categories carry no Order and no ToggleGroupName, so they are
         // outside the DAY group. Each helper call builds its own six children.
         categoryGlobal.Params.Add(
            CreateParameterCategoryForTimePeriod(
               "WithinTheTimeOf",
               Resources.IDS_PARAM_WithinTheTimeOf_DISP,
               Resources.IDS_PARAM_WithinTheTimeOf_DESC));
         // A second, independent helper call, so OutsideTheTimeOf gets separate child objects that
         // have the same names as those of WithinTheTimeOf.
         categoryGlobal.Params.Add(
            CreateParameterCategoryForTimePeriod(
               "OutsideTheTimeOf",
               Resources.IDS_PARAM_OutsideTheTimeOf_DISP,
               Resources.IDS_PARAM_OutsideTheTimeOf_DESC));

         // Also covers the subtrees from both helpers, which make no CreateParentContextRelations
         // call themselves.
         l.CreateParentContextRelations(null);
         return l;
      }//CreateParameterListForTimeConditions

      /// <summary>
      /// Erstellt die Defaults-Parameterliste für das Callmodul
      /// </summary>
      /// <returns>The parameter list for time conditions.</returns>
      public static Params CreateParameterListForCallConditions()
      {
         // Unlike the situation and time lists, this one has no wrapping condition; every option
         // is a top-level entry. CALLFROM entries take Orders 1, 2, 4, 5 and 6, CALLSTO entries
         // take 7 and 9, and the nested number parameters fill the gaps 3 and 8.
         Params l = new Params();

         // on every call
         l.Add(new ParamType
               {
                  Name = "OnEveryCall",
                  Disp = Resources.IDS_PARAM_OnEveryCall_DISP,
                  Desc = Resources.IDS_PARAM_OnEveryCall_DESC,
                  Type = EParamType.eBool,
                  DefaultValue = "True",
                  ToggleGroupName = "CALLFROM",
                  Order = 1
               });

         // calls with caller id
         var radioParentWithCallerId = new ParamCategory
                                   {
                                      Name = "CallsWithCallerID",
                                      Disp = Resources.IDS_PARAM_CallsWithCallerID_DISP,
                                      Desc = Resources.IDS_PARAM_CallsWithCallerID_DESC,
                                      Type = EParamType.eBool,
                                      DefaultValue = "False",
                                      ToggleGroupName = "CALLFROM",
                                      Order = 2
                                   };
         // Added before its child. The nested szCallingNum takes Order 3, between this entry (2)
         // and CallsWithoutCallerID (4), and its empty default depends on this category being
         // unchecked.
         l.Add(radioParentWithCallerId);
         // containing..
         radioParentWithCallerId.Params.Add(
            new ParamType
            {
               Name = "szCallingNum",
               Order = 3, // 3 (Phase 2 Legacy: 1) stimmt mit $AV_ORDER_PARAMETER_STATEOFFUTUREENABLED_CALLER$ überein
               DefaultValue = string.Empty,
               Type = EParamType.ePhoneNumbers,
               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
            });
         // Of the five CALLFROM entries only OnEveryCall defaults to "True", so exactly one caller
         // choice is active in the defaults.
         l.Add(new ParamType// calls without caller id
               {
                  Name = "CallsWithoutCallerID",
                  Disp = Resources.IDS_PARAM_CallsWithoutCallerID_DISP,
                  Desc = Resources.IDS_PARAM_CallsWithoutCallerID_DESC,
                  Type = EParamType.eBool,
                  DefaultValue = "False",
                  ToggleGroupName = "CALLFROM",
                  Order = 4
               });
         // intern call
         l.Add(new ParamType
               {
                  Name = "InternalCall",
                  Disp = Resources.IDS_PARAM_InternalCall_DISP,
                  Desc = Resources.IDS_PARAM_InternalCall_DESC,
                  Type = EParamType.eBool,
                  DefaultValue = "False",
                  ToggleGroupName = "CALLFROM",
                  Order = 5
               }
         );
         // extern call
         l.Add(new ParamType
               {
                  // 2.2.7.3 ExternalCall ist in verbindung mit zzCompaniesID_ Condition nicht mehr ausreichend. Für Abwärtskompatibilität bleibt der Parameter erhalten.
                  Name = "ExternalCall",
                  Disp = Resources.IDS_PARAM_ExternalCall_DISP,
                  Desc = Resources.IDS_PARAM_ExternalCall_DESC,
                  Type = EParamType.eBool,
                  DefaultValue = "False",
                  ToggleGroupName = "CALLFROM",
                  Order = 6
               }
         );
         // calls to the branch
         var radioParentCallsToNumber = new ParamCategory
                                    {
                                       Name = "CallsToTheBranch",
                                       Disp = Resources.IDS_PARAM_CallsToTheBranch_DISP,
                                       Desc = Resources.IDS_PARAM_CallsToTheBranch_DESC,
                                       Type = EParamType.eBool,
                                       DefaultValue = "False",
                                       ToggleGroupName = "CALLSTO",
                                       Order = 7
                                    };
         // Its child szCalledNum is typed ePhoneNumber, while szCallingNum under CallsWithCallerID
         // uses ePhoneNumbers.
         l.Add(radioParentCallsToNumber);
         // containing
         radioParentCallsToNumber.Params.Add(
             new ParamType
             {
                Name = "szCalledNum",
                Order = 8,
                DefaultValue = string.Empty,
                Type = EParamType.ePhoneNumber,
                EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
             });
         // Neither CALLSTO entry defaults to "True", so unlike CALLFROM no target choice is
         // selected in the defaults.
         l.Add(new ParamType // calls to all numbers
               {
                  Name = "CallsToAllNumbers",
                  Disp = Resources.IDS_PARAM_CallsToAllNumbers_DISP,
                  Desc = Resources.IDS_PARAM_CallsToAllNumbers_DESC,
                  Type = EParamType.eBool,
                  DefaultValue = "False",
                  ToggleGroupName = "CALLSTO",
                  Order = 9
               });

         // Called once all top-level entries and both nested number parameters are in place.
         l.CreateParentContextRelations(null);
         return l;
      }//CreateParameterListForCallConditions

      /// <summary>
      /// Erstellt die Defaults-Parameterliste für das Restriktionsmodul
      /// </summary>
      /// <returns>The parameter list for exception conditions.</returns>
      public static Params CreateParameterListForExceptionConditions()
      {
        // No entry in the exception list sets an Order. All four top-level entries share the
        // EXCEPT toggle group and default to "False".
        Params l = new Params();
        var dayOfWeek = new ParamCategory
                  {
                     Name = "ExceptDayOfWeek",
                     Disp = Resources.IDS_PARAM_ExceptDayOfWeek_DISP,
                     Desc = Resources.IDS_PARAM_ExceptDayOfWeek_DESC,
                     Type = EParamType.eBool,
                     DefaultValue = "False",
                     ToggleGroupName = "EXCEPT"
                  };
        // The category is added first and only then given its weekday list. Because the list holds
        // a reference to the same object, the assignment below is visible through the list.
        l.Add(dayOfWeek);
        // Assigning replaces the Params collection instead of adding to it, so the seven weekday
        // flags become this category's entire child list.
        dayOfWeek.Params = CreateParameterListForDaysInWeek();

        // calls to the branch
        var callsToBranch = new ParamCategory
                              {
                                 Name = "ExceptCallsToTheBranch",
                                 Disp = Resources.IDS_PARAM_ExceptCallsToTheBranch_DISP,
                                 Desc = Resources.IDS_PARAM_ExceptCallsToTheBranch_DESC,
                                 Type = EParamType.eBool,
                                 DefaultValue = "False",
                                 ToggleGroupName = "EXCEPT"
                              };
        // Its szCalledNum child sets neither Order nor EmptyAllowed, unlike the child of the same
        // name in the call list.
        l.Add(callsToBranch);
        // contains
        callsToBranch.Params.Add(
            new ParamType
            {
               Name = "szCalledNum",
               DefaultValue = string.Empty,
               Type = EParamType.ePhoneNumber
            });

        // calls with caller id
        var callsWithCallerId = new ParamCategory
                                   {
                                      Name = "ExceptCallsWithCallerID",
                                      Disp = Resources.IDS_PARAM_ExceptCallsWithCallerID_DISP,
                                      Desc = Resources.IDS_PARAM_ExceptCallsWithCallerID_DESC,
                                      Type = EParamType.eBool,
                                      DefaultValue = "False",
                                      ToggleGroupName = "EXCEPT"
                                   };
        // Here szCallingNum is typed ePhoneNumber, whereas the call list gives the parameter of
        // the same name the type ePhoneNumbers.
        l.Add(callsWithCallerId);
        // contains
        callsWithCallerId.Params.Add(
            new ParamType
            {
               Name = "szCallingNum",
               DefaultValue = string.Empty,
               Type = EParamType.ePhoneNumber
            });
        // weekends
        l.Add(new ParamType
               {
                  Name = "ExceptWeekends",
                  Disp = Resources.IDS_PARAM_ExceptWeekends_DISP,
                  Desc = Resources.IDS_PARAM_ExceptWeekends_DESC,
                  Type = EParamType.eBool,
                  DefaultValue = "False",
                  ToggleGroupName = "EXCEPT"
               });

        // Called after the weekday list has been assigned to ExceptDayOfWeek, so those flags are
        // in the tree when the call runs.
        l.CreateParentContextRelations(null);
        return l;
      }//CreateParameterListForExceptionConditions

      /// <summary>
      /// Erstellt die Defaults-Parameterliste für einzelne Wochentage
      /// </summary>
      /// <returns>The parameter list for the days in a week.</returns>
      public static Params CreateParameterListForDaysInWeek()
      {
         // Builds seven new eBool flags, Monday to Sunday, each defaulting to "False" and without
         // Order or ToggleGroupName. A new list per call keeps the time and exception trees from
         // sharing day objects.
         return new Params(new[] {
            new ParamType {
               Name = "Monday",
               Disp = Resources.IDS_PARAM_Monday_DISP,
               Desc = Resources.IDS_PARAM_Monday_DESC,
               Type = EParamType.eBool,
               DefaultValue = "False"
            },
            new ParamType {
               Name = "Tuesday",
               Disp = Resources.IDS_PARAM_Tuesday_DISP,
               Desc = Resources.IDS_PARAM_Tuesday_DESC,
               Type = EParamType.eBool,
               DefaultValue = "False"
            },
            new ParamType {
               Name = "Wednesday",
               Disp = Resources.IDS_PARAM_Wednesday_DISP,
               Desc = Resources.IDS_PARAM_Wednesday_DESC,
               Type = EParamType.eBool,
               DefaultValue = "False"
            },
            new ParamType {
               Name = "Thursday",
               Disp = Resources.IDS_PARAM_Thursday_DISP,
               Desc = Resources.IDS_PARAM_Thursday_DESC,
               Type = EParamType.eBool,
               DefaultValue = "False"
            },
            new ParamType {
               Name = "Friday",
               Disp = Resources.IDS_PARAM_Friday_DISP,
               Desc = Resources.IDS_PARAM_Friday_DESC,
               Type = EParamType.eBool,
               DefaultValue = "False"
            },
            new ParamType {
               Name = "Saturday",
               Disp = Resources.IDS_PARAM_Saturday_DISP,
               Desc = Resources.IDS_PARAM_Saturday_DESC,
               Type = EParamType.eBool,
               DefaultValue = "False"
            },
            new ParamType {
               Name = "Sunday",
               Disp = Resources.IDS_PARAM_Sunday_DISP,
               Desc = Resources.IDS_PARAM_Sunday_DESC,
               Type = EParamType.eBool,
               DefaultValue = "False"
            }});
      }//CreateParameterListForDaysInWeek

      /// <summary>
      /// Erstellt die Defaults-Parameterliste für den Zeitraum-Parameter
      /// </summary>
      /// <returns>ParameterCategory</returns>
      public static ParamCategory CreateParameterCategoryForTimePeriod(string name, string disp, string desc)
      {
         // The category gets only the caller's name and texts; no Type, DefaultValue, Order or
         // ToggleGroupName is set, and the caller decides where it is added.
         var l = new ParamCategory { Name = name, Disp = disp, Desc = desc };
         // Six children: begin date and time, end date and time, and the two ignore flags. All use
         // IfParentCategoryUnchecked. The date entries and the flags carry display labels, while
         // both time entries have an empty Disp. The flags default to lowercase "false", unlike
         // the "False" used elsewhere in this class.
         l.Params = new Params(new[] {
            new ParamType
            {
               // 2.0->2.1 BINP Migration: war "<svDateFrom>"
               // 2.1.9.078: jetzt wieder voll kompatibel!
               Name = "szBeginDate",
               DefaultValue = string.Empty,
               // 2.1.9.078: Type hinzugefügt!
               Type = EParamType.eDate,
               Disp = Resources.IDS_PARAM_From_DISP,
               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
            },
            new ParamType {
               // 2.0->2.1 BINP Migration: war "<svTimeFrom>"
               Name = "szBeginTime",
               DefaultValue = string.Empty,
               // 2.1.9.078: Type hinzugefügt!
               Type = EParamType.eTime,
               Disp = string.Empty,
               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
            },
            new ParamType {
               // 2.0->2.1 BINP Migration: war "<svDateTo>"
               Name = "szEndDate",
               DefaultValue = string.Empty,
               // 2.1.9.078: Type hinzugefügt!
               Type = EParamType.eDate,
               Disp = Resources.IDS_PARAM_To_DISP,
               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
            },
            new ParamType {
               // 2.0->2.1 BINP Migration: war "<svTimeTo>"
               Name = "szEndTime",
               DefaultValue = string.Empty,
               // 2.1.9.078: Type hinzugefügt!
               Type = EParamType.eTime,
               Disp = string.Empty,
               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
            },
            new ParamType {
               Name = "bIgnoreDate",
               DefaultValue = "false",
               // 2.1.9.078: Type hinzugefügt!
               Type = EParamType.eBool,
               Disp = Resources.IDS_PARAM_IgnoreDate_DISP,
               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
            },
            new ParamType {
               Name = "bIgnoreTime",
               DefaultValue = "false",
               // 2.1.9.078: Type hinzugefügt!
               Type = EParamType.eBool,
               Disp = Resources.IDS_PARAM_IgnoreTime_DISP,
               EmptyAllowed = EParamEmptyAllowed.IfParentCategoryUnchecked
            }});

         // Returned without a CreateParentContextRelations call; the enclosing builder makes that
         // call after adding the category.
         return l;
      }//CreateParameterCategoryForTimePeriod
   }//class ConditionTypeDefaults
}//ns
