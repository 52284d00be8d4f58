// Stand-in for the SolidWorks API enumeration swCalloutVariable_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCalloutVariable_e
    {
        swCalloutVariable_Unknown = 0,
        swCalloutVariable_Diameter = 1,
        swCalloutVariable_Hole_Diameter = 2,
        swCalloutVariable_Thru_Hole_Diameter = 3,
        swCalloutVariable_Tap_Drill_Diameter = 4,
        swCalloutVariable_Thru_Tap_Drill_Diameter = 5,
        swCalloutVariable_Major_Diameter = 6,
        swCalloutVariable_Minor_Diameter = 7,
        swCalloutVariable_Thread_Diameter = 8,
        swCalloutVariable_Thread_Diameter_Only = 9,
        swCalloutVariable_Thread_Angle = 10,
        swCalloutVariable_Drill_Angle = 11,
        swCalloutVariable_Counterbore_Diameter = 12,
        swCalloutVariable_Countersink_Diameter = 13,
        swCalloutVariable_Countersink_Angle = 14,
        swCalloutVariable_Counterdrill_Diameter = 15,
        swCalloutVariable_Counterdrill_Angle = 16,
        swCalloutVariable_Near_Side_Countersink_Diameter = 17,
        swCalloutVariable_Near_Side_Countersink_Angle = 18,
        swCalloutVariable_Middle_Countersink_Diameter = 19,
        swCalloutVariable_Middle_Countersink_Angle = 20,
        swCalloutVariable_Far_Side_Countersink_Diameter = 21,
        swCalloutVariable_Far_Side_Countersink_Angle = 22,
        swCalloutVariable_AH_Straight_Diameter = 23,
        swCalloutVariable_AH_Counterbore_Diameter = 24,
        swCalloutVariable_AH_Countersink_Diameter = 25,
        swCalloutVariable_AH_Countersink_Angle = 26,
        swCalloutVariable_AH_DrillPoint_Angle = 27,
        swCalloutVariable_AH_StraightThread_Major_Diameter = 28,
        swCalloutVariable_AH_StraightThread_Tap_Drill_Diameter = 29,
        swCalloutVariable_AH_TaperedThread_Major_Diameter = 30,
        swCalloutVariable_AH_TaperedThread_Tap_Drill_Diameter = 31,
    }
}
