Namespace PWToleranceTable.DraveTra.PWToleranceTable.Kernel
    ''' <summary>
    ''' DIN 7172 data for sizes above 3150 mm up to 10000 mm: grundtol(size range, grade) in um from the
    ''' ISO 286 unit i = 0.004 D + 2.1 (D geometric mean of the range) times 7 ... 1000 for
    ''' IT5 ... IT16 (index 0 ... 11), size ranges 3150-4000, 4000-5000, 5000-6300, 6300-8000,
    ''' 8000-10000 mm; grundabm (holes) and grundabmw (shafts) by deviation type and fine size
    ''' range (0 ... 9: 3150-3550 ... 9000-10000 mm): no value (-1), as in cTabDINENISO286.
    ''' </summary>
    Friend NotInheritable Class cTabDIN7172
        Friend Shared ReadOnly grundtol(,) As Double = {
            {114, 163, 261, 407, 652, 1043, 1630, 2608, 4075, 6519, 10431, 16299},
            {140, 200, 320, 500, 800, 1279, 1999, 3198, 4997, 7995, 12793, 19989},
            {172, 245, 393, 614, 982, 1571, 2455, 3928, 6137, 9820, 15712, 24550},
            {213, 305, 488, 762, 1220, 1952, 3050, 4880, 7624, 12199, 19518, 30497},
            {265, 379, 606, 947, 1515, 2424, 3788, 6060, 9469, 15151, 24241, 37877}
        }

        Friend Shared ReadOnly grundabm(,) As Double = cTabDINENISO286.NoValues(108, 10)

        Friend Shared ReadOnly grundabmw(,) As Double = cTabDINENISO286.NoValues(108, 10)
    End Class
End Namespace
