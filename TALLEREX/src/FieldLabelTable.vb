''' <summary>
''' Holds a fixed, private table of text triples that is built once when the module is first used.
''' Each row is a list of exactly three strings. The first string always comes from
''' StringTable.Lookup. The second and third strings are either both String.Empty or both looked up.
''' Because the table is ReadOnly and has no setters, its rows stay as built for the life of the
''' program unless some code changes the lists in place.
''' </summary>
Module FieldLabelTable

    ''' <summary>
    ''' The field is typed as Object, so any code that reads it must cast it back to List(Of List(Of
    ''' String)) or use late binding before it can index the rows. All the lookups run in a single
    ''' pass during type initialisation, and if any one of them throws, the module's initialisation
    ''' fails with it. In some rows the third entry repeats the first key, in some it repeats the
    ''' second, and in a few all three entries use the same key. The first column is not unique: two
    ''' adjacent rows share the key -1251514402, so that column alone cannot pick out a single row.
    ''' </summary>
    Private ReadOnly FieldLabels As Object = New List(Of List(Of String)) From {
        New List(Of String) From {StringTable.Lookup(-1251534471), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251488611), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251488605), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251476771), StringTable.Lookup(-1251856857), StringTable.Lookup(-1251856895)},
        New List(Of String) From {StringTable.Lookup(-1251491289), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251480630), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251513098), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251512517), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251574181), StringTable.Lookup(-1251856906), StringTable.Lookup(-1251574181)},
        New List(Of String) From {StringTable.Lookup(-1251512536), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251512564), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251856932), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251514402), StringTable.Lookup(-1251856946), StringTable.Lookup(-1251514402)},
        New List(Of String) From {StringTable.Lookup(-1251514402), StringTable.Lookup(-1251856982), StringTable.Lookup(-1251480113)},
        New List(Of String) From {StringTable.Lookup(-1251646509), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251480702), StringTable.Lookup(-1251857014), StringTable.Lookup(-1251857072)},
        New List(Of String) From {StringTable.Lookup(-1251480667), StringTable.Lookup(-1251857087), StringTable.Lookup(-1251857129)},
        New List(Of String) From {StringTable.Lookup(-1251857150), StringTable.Lookup(-1251857160), StringTable.Lookup(-1251857150)},
        New List(Of String) From {StringTable.Lookup(-1251512606), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251857228), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251488646), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251488627), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251491153), StringTable.Lookup(-1251857244), StringTable.Lookup(-1251491153)},
        New List(Of String) From {StringTable.Lookup(-1251488691), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251516291), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251702230), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251488687), StringTable.Lookup(-1251857262), StringTable.Lookup(-1251702154)},
        New List(Of String) From {StringTable.Lookup(-1251488705), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251480610), StringTable.Lookup(-1251857307), StringTable.Lookup(-1251857307)},
        New List(Of String) From {StringTable.Lookup(-1251488743), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251516099), StringTable.Lookup(-1251857321), StringTable.Lookup(-1251857340)},
        New List(Of String) From {StringTable.Lookup(-1251488727), StringTable.Lookup(-1251781836), StringTable.Lookup(-1251781836)},
        New List(Of String) From {StringTable.Lookup(-1251534485), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251490823), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251523965), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251857352), StringTable.Lookup(-1251857386), StringTable.Lookup(-1251857386)},
        New List(Of String) From {StringTable.Lookup(-1251488753), StringTable.Lookup(-1251609168), StringTable.Lookup(-1251609168)},
        New List(Of String) From {StringTable.Lookup(-1251480727), StringTable.Lookup(-1251480727), StringTable.Lookup(-1251480727)},
        New List(Of String) From {StringTable.Lookup(-1251857402), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251490839), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251480605), StringTable.Lookup(-1251859483), StringTable.Lookup(-1251859483)},
        New List(Of String) From {StringTable.Lookup(-1251512624), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251513163), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251515681), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251859498), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251490854), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251500902), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251480591), StringTable.Lookup(-1251480082), StringTable.Lookup(-1251480082)},
        New List(Of String) From {StringTable.Lookup(-1251509732), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251515879), StringTable.Lookup(-1251857321), StringTable.Lookup(-1251859512)},
        New List(Of String) From {StringTable.Lookup(-1251490886), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251702364), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251490870), StringTable.Lookup(-1251829364), StringTable.Lookup(-1251829364)},
        New List(Of String) From {StringTable.Lookup(-1251491097), StringTable.Lookup(-1251491097), StringTable.Lookup(-1251491097)},
        New List(Of String) From {StringTable.Lookup(-1251859549), StringTable.Lookup(-1251859549), StringTable.Lookup(-1251859549)},
        New List(Of String) From {StringTable.Lookup(-1251859553), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251490904), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251480705), StringTable.Lookup(-1251790615), StringTable.Lookup(-1251790615)},
        New List(Of String) From {StringTable.Lookup(-1251509748), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251513293), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251480688), StringTable.Lookup(-1251480688), StringTable.Lookup(-1251480688)},
        New List(Of String) From {StringTable.Lookup(-1251859569), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251859586), String.Empty, String.Empty},
        New List(Of String) From {StringTable.Lookup(-1251859602), String.Empty, String.Empty}
    }

End Module
