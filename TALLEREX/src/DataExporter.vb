' Exports field values from an accounts session to text files, one file per record and one folder
' per enabled export target. ExportAll opens the session and walks the Tables list. For each
' target whose Parent is switched on in _showWindows, it calls GetObjectList and writes each
' resulting ExportRecord's name/value pairs to a file named from the record's index and optional
' spreadsheet name. GetObjectList reaches the target's collection through late-bound CallByName
' and calls GetTab once per position. GetTab reads the index, the optional name field given by
' Window, and each field listed in Spreadsheets. The session must be open before GetObjectList
' runs, and ExportAll closes it in a Finally once the loop ends or the first failure stops it.
Imports System.IO

''' <summary>
''' Holds only shared state. Both tables below are built once, the first time the module is touched,
''' and live for the rest of the process. Every call to ExportAll therefore sees the same switches
''' and field lists, unless other code in the assembly edits Tables, which is Friend, between calls.
''' StringTable must be usable by the time the module initializes, because every key and field name
''' comes from it.
''' </summary>
Public Module DataExporter

    ''' <summary>
    ''' Per-target switch. ExportAll exports a target only when its Parent is a key here and the
    ''' value is True. A Parent with no entry is skipped exactly like one set to False, so adding a
    ''' target to Tables without a True entry here makes it do nothing. Three entries are True. Keys
    ''' must be distinct, because the collection initializer calls Add for each pair, and a repeated
    ''' key would throw while the module initializes, making every member of the module unusable.
    ''' </summary>
    Private _showWindows As New Dictionary(Of String, Boolean) From {
        {StringTable.Lookup(-1251509715), False},
        {StringTable.Lookup(-1251476771), False},
        {StringTable.Lookup(-1251491289), False},
        {StringTable.Lookup(-1251514402), False},
        {StringTable.Lookup(-1251480667), False},
        {StringTable.Lookup(-1251512606), False},
        {StringTable.Lookup(-1251488646), False},
        {StringTable.Lookup(-1251491153), True},
        {StringTable.Lookup(-1251488691), False},
        {StringTable.Lookup(-1251516291), False},
        {StringTable.Lookup(-1251488705), False},
        {StringTable.Lookup(-1251488743), False},
        {StringTable.Lookup(-1251516099), False},
        {StringTable.Lookup(-1251490839), False},
        {StringTable.Lookup(-1251490854), False},
        {StringTable.Lookup(-1251509732), True},
        {StringTable.Lookup(-1251490886), False},
        {StringTable.Lookup(-1251515879), False},
        {StringTable.Lookup(-1251491097), True},
        {StringTable.Lookup(-1251490904), False},
        {StringTable.Lookup(-1251509748), False},
        {StringTable.Lookup(-1251513293), False}
    }

    ''' <summary>
    ''' Export descriptions, processed in list order. Parent selects the switch in _showWindows,
    ''' names the collection to fetch and becomes the output folder name. Window, when not empty,
    ''' names the field whose value goes into each file name. Spreadsheets lists the fields written
    ''' into each file, in the order GetTab reads them. Each non-empty Window also appears in its
    ''' own Spreadsheets list, so that value both names the file and is written inside it. Entries
    ''' with identical field lists, such as the third and ninth, each own a separate List, so
    ''' editing one leaves the other unchanged.
    ''' </summary>
    Friend Tables As New List(Of ExportTarget) From {
        New ExportTarget(StringTable.Lookup(-1251509715), StringTable.Lookup(-1251482616), New List(Of String) From {StringTable.Lookup(-1251482616)}),
        New ExportTarget(StringTable.Lookup(-1251476771), StringTable.Lookup(-1251482664), New List(Of String) From {
            StringTable.Lookup(-1251509764), StringTable.Lookup(-1251509804), StringTable.Lookup(-1251482664), StringTable.Lookup(-1251482578),
            StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080), StringTable.Lookup(-1251477096), StringTable.Lookup(-1251477112),
            StringTable.Lookup(-1251477128), StringTable.Lookup(-1251509821), StringTable.Lookup(-1251509825), StringTable.Lookup(-1251509841),
            StringTable.Lookup(-1251501904), StringTable.Lookup(-1251482597), StringTable.Lookup(-1251509860), StringTable.Lookup(-1251500066),
            StringTable.Lookup(-1251509879), StringTable.Lookup(-1251509896), StringTable.Lookup(-1251513393), StringTable.Lookup(-1251477212),
            StringTable.Lookup(-1251476798), StringTable.Lookup(-1251476856), StringTable.Lookup(-1251509910), StringTable.Lookup(-1251515254),
            StringTable.Lookup(-1251476804), StringTable.Lookup(-1251482616), StringTable.Lookup(-1251509949), StringTable.Lookup(-1251509955),
            StringTable.Lookup(-1251509969), StringTable.Lookup(-1251476817), StringTable.Lookup(-1251476839), StringTable.Lookup(-1251510010),
            StringTable.Lookup(-1251510041), StringTable.Lookup(-1251510054), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251510096), StringTable.Lookup(-1251477398), StringTable.Lookup(-1251500404)}),
        New ExportTarget(StringTable.Lookup(-1251491289), StringTable.Lookup(-1251491276), New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251510112), StringTable.Lookup(-1251491170), StringTable.Lookup(-1251510126),
            StringTable.Lookup(-1251482597), StringTable.Lookup(-1251510142), StringTable.Lookup(-1251477171), StringTable.Lookup(-1251510146),
            StringTable.Lookup(-1251510161), StringTable.Lookup(-1251510181), StringTable.Lookup(-1251509860), StringTable.Lookup(-1251510224),
            StringTable.Lookup(-1251510227), StringTable.Lookup(-1251477194), StringTable.Lookup(-1251509879), StringTable.Lookup(-1251510242),
            StringTable.Lookup(-1251510263), StringTable.Lookup(-1251508231), StringTable.Lookup(-1251476798), StringTable.Lookup(-1251508268),
            StringTable.Lookup(-1251508275), StringTable.Lookup(-1251508313), StringTable.Lookup(-1251508333), StringTable.Lookup(-1251477202),
            StringTable.Lookup(-1251508342), StringTable.Lookup(-1251508371), StringTable.Lookup(-1251477256), StringTable.Lookup(-1251508391),
            StringTable.Lookup(-1251508427), StringTable.Lookup(-1251476804), StringTable.Lookup(-1251477286), StringTable.Lookup(-1251491237),
            StringTable.Lookup(-1251491202), StringTable.Lookup(-1251508447), StringTable.Lookup(-1251476817), StringTable.Lookup(-1251508461),
            StringTable.Lookup(-1251508489), StringTable.Lookup(-1251508525), StringTable.Lookup(-1251515230), StringTable.Lookup(-1251508541),
            StringTable.Lookup(-1251508552), StringTable.Lookup(-1251491218), StringTable.Lookup(-1251491186), StringTable.Lookup(-1251477383),
            StringTable.Lookup(-1251508578), StringTable.Lookup(-1251508599), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251508616), StringTable.Lookup(-1251508656), StringTable.Lookup(-1251508661),
            StringTable.Lookup(-1251512465), StringTable.Lookup(-1251491276), StringTable.Lookup(-1251508678), StringTable.Lookup(-1251508694)}),
        New ExportTarget(StringTable.Lookup(-1251513098), StringTable.Lookup(-1251477430), New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080), StringTable.Lookup(-1251477096),
            StringTable.Lookup(-1251477112), StringTable.Lookup(-1251477128), StringTable.Lookup(-1251477144), StringTable.Lookup(-1251477155),
            StringTable.Lookup(-1251477171), StringTable.Lookup(-1251477194), StringTable.Lookup(-1251477212), StringTable.Lookup(-1251477202),
            StringTable.Lookup(-1251477221), StringTable.Lookup(-1251477260), StringTable.Lookup(-1251477256), StringTable.Lookup(-1251477266),
            StringTable.Lookup(-1251482616), StringTable.Lookup(-1251477286), StringTable.Lookup(-1251477323), StringTable.Lookup(-1251477344),
            StringTable.Lookup(-1251477347), StringTable.Lookup(-1251477362), StringTable.Lookup(-1251477383), StringTable.Lookup(-1251477572),
            StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630), StringTable.Lookup(-1251482923), StringTable.Lookup(-1251477398),
            StringTable.Lookup(-1251477414), StringTable.Lookup(-1251477430), StringTable.Lookup(-1251477444)}),
        New ExportTarget(StringTable.Lookup(-1251514402), String.Empty, New List(Of String) From {
            StringTable.Lookup(-1251508709), StringTable.Lookup(-1251508747), StringTable.Lookup(-1251508761), StringTable.Lookup(-1251508784),
            StringTable.Lookup(-1251508797), StringTable.Lookup(-1251508814), StringTable.Lookup(-1251508818), StringTable.Lookup(-1251508838),
            StringTable.Lookup(-1251508876), StringTable.Lookup(-1251508890), StringTable.Lookup(-1251508905), StringTable.Lookup(-1251508924),
            StringTable.Lookup(-1251508943), StringTable.Lookup(-1251508954), StringTable.Lookup(-1251508969), StringTable.Lookup(-1251508984),
            StringTable.Lookup(-1251509017), StringTable.Lookup(-1251509040), StringTable.Lookup(-1251509053), StringTable.Lookup(-1251513062),
            StringTable.Lookup(-1251516207), StringTable.Lookup(-1251509058), StringTable.Lookup(-1251516016), StringTable.Lookup(-1251509078),
            StringTable.Lookup(-1251515667), StringTable.Lookup(-1251515762), StringTable.Lookup(-1251515435), StringTable.Lookup(-1251516396),
            StringTable.Lookup(-1251509119), StringTable.Lookup(-1251509133), StringTable.Lookup(-1251509140), StringTable.Lookup(-1251509154),
            StringTable.Lookup(-1251509195), StringTable.Lookup(-1251509212), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251509206), StringTable.Lookup(-1251509241), StringTable.Lookup(-1251511307),
            StringTable.Lookup(-1251511321), StringTable.Lookup(-1251511337)}),
        New ExportTarget(StringTable.Lookup(-1251480667), StringTable.Lookup(-1251511347), New List(Of String) From {
            StringTable.Lookup(-1251511347), StringTable.Lookup(-1251482616), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630)}),
        New ExportTarget(StringTable.Lookup(-1251512606), String.Empty, New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251511374), StringTable.Lookup(-1251511377), StringTable.Lookup(-1251511396),
            StringTable.Lookup(-1251511411), StringTable.Lookup(-1251511438), StringTable.Lookup(-1251511456), StringTable.Lookup(-1251515230),
            StringTable.Lookup(-1251511471), StringTable.Lookup(-1251511488), StringTable.Lookup(-1251511502), StringTable.Lookup(-1251511508),
            StringTable.Lookup(-1251511527), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630),
            StringTable.Lookup(-1251511564), StringTable.Lookup(-1251491708), StringTable.Lookup(-1251511578)}),
        New ExportTarget(StringTable.Lookup(-1251488646), String.Empty, New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251511377), StringTable.Lookup(-1251511396), StringTable.Lookup(-1251511411),
            StringTable.Lookup(-1251511438), StringTable.Lookup(-1251511456), StringTable.Lookup(-1251511599), StringTable.Lookup(-1251515230),
            StringTable.Lookup(-1251511471), StringTable.Lookup(-1251511488), StringTable.Lookup(-1251511502), StringTable.Lookup(-1251511508),
            StringTable.Lookup(-1251511527), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630),
            StringTable.Lookup(-1251491708), StringTable.Lookup(-1251511578), StringTable.Lookup(-1251511613)}),
        New ExportTarget(StringTable.Lookup(-1251491153), StringTable.Lookup(-1251491276), New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251510112), StringTable.Lookup(-1251491170), StringTable.Lookup(-1251510126),
            StringTable.Lookup(-1251482597), StringTable.Lookup(-1251510142), StringTable.Lookup(-1251477171), StringTable.Lookup(-1251510146),
            StringTable.Lookup(-1251510161), StringTable.Lookup(-1251510181), StringTable.Lookup(-1251509860), StringTable.Lookup(-1251510224),
            StringTable.Lookup(-1251510227), StringTable.Lookup(-1251477194), StringTable.Lookup(-1251509879), StringTable.Lookup(-1251510242),
            StringTable.Lookup(-1251510263), StringTable.Lookup(-1251508231), StringTable.Lookup(-1251476798), StringTable.Lookup(-1251508268),
            StringTable.Lookup(-1251508275), StringTable.Lookup(-1251508313), StringTable.Lookup(-1251508333), StringTable.Lookup(-1251477202),
            StringTable.Lookup(-1251508342), StringTable.Lookup(-1251508371), StringTable.Lookup(-1251477256), StringTable.Lookup(-1251508391),
            StringTable.Lookup(-1251508427), StringTable.Lookup(-1251476804), StringTable.Lookup(-1251477286), StringTable.Lookup(-1251491237),
            StringTable.Lookup(-1251491202), StringTable.Lookup(-1251508447), StringTable.Lookup(-1251476817), StringTable.Lookup(-1251508461),
            StringTable.Lookup(-1251508489), StringTable.Lookup(-1251508525), StringTable.Lookup(-1251515230), StringTable.Lookup(-1251508541),
            StringTable.Lookup(-1251508552), StringTable.Lookup(-1251491218), StringTable.Lookup(-1251491186), StringTable.Lookup(-1251477383),
            StringTable.Lookup(-1251508578), StringTable.Lookup(-1251508599), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251508616), StringTable.Lookup(-1251508656), StringTable.Lookup(-1251508661),
            StringTable.Lookup(-1251512465), StringTable.Lookup(-1251491276), StringTable.Lookup(-1251508678), StringTable.Lookup(-1251508694)}),
        New ExportTarget(StringTable.Lookup(-1251488691), StringTable.Lookup(-1251511620), New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080), StringTable.Lookup(-1251477096),
            StringTable.Lookup(-1251477112), StringTable.Lookup(-1251477128), StringTable.Lookup(-1251511637), StringTable.Lookup(-1251501849),
            StringTable.Lookup(-1251501866), StringTable.Lookup(-1251501887), StringTable.Lookup(-1251491170), StringTable.Lookup(-1251511674),
            StringTable.Lookup(-1251511681), StringTable.Lookup(-1251511701), StringTable.Lookup(-1251511737), StringTable.Lookup(-1251511750),
            StringTable.Lookup(-1251511780), StringTable.Lookup(-1251511799), StringTable.Lookup(-1251511814), StringTable.Lookup(-1251511853),
            StringTable.Lookup(-1251511872), StringTable.Lookup(-1251511876), StringTable.Lookup(-1251511891), StringTable.Lookup(-1251511911),
            StringTable.Lookup(-1251501904), StringTable.Lookup(-1251511945), StringTable.Lookup(-1251482597), StringTable.Lookup(-1251510142),
            StringTable.Lookup(-1251511963), StringTable.Lookup(-1251511984), StringTable.Lookup(-1251511992), StringTable.Lookup(-1251482816),
            StringTable.Lookup(-1251501960), StringTable.Lookup(-1251501996), StringTable.Lookup(-1251502016), StringTable.Lookup(-1251502020),
            StringTable.Lookup(-1251502040), StringTable.Lookup(-1251509860), StringTable.Lookup(-1251512026), StringTable.Lookup(-1251512046),
            StringTable.Lookup(-1251512054), StringTable.Lookup(-1251500062), StringTable.Lookup(-1251512094), StringTable.Lookup(-1251512100),
            StringTable.Lookup(-1251510242), StringTable.Lookup(-1251510263), StringTable.Lookup(-1251513393), StringTable.Lookup(-1251515858),
            StringTable.Lookup(-1251508313), StringTable.Lookup(-1251477202), StringTable.Lookup(-1251512126), StringTable.Lookup(-1251512131),
            StringTable.Lookup(-1251512172), StringTable.Lookup(-1251512189), StringTable.Lookup(-1251512199), StringTable.Lookup(-1251512233),
            StringTable.Lookup(-1251511620), StringTable.Lookup(-1251512256), StringTable.Lookup(-1251512264), StringTable.Lookup(-1251512280),
            StringTable.Lookup(-1251512296), StringTable.Lookup(-1251510273), StringTable.Lookup(-1251482616), StringTable.Lookup(-1251510296),
            StringTable.Lookup(-1251510323), StringTable.Lookup(-1251510363), StringTable.Lookup(-1251510395), StringTable.Lookup(-1251510389),
            StringTable.Lookup(-1251510407), StringTable.Lookup(-1251510417), StringTable.Lookup(-1251510440), StringTable.Lookup(-1251510479),
            StringTable.Lookup(-1251510493), StringTable.Lookup(-1251510504), StringTable.Lookup(-1251510539), StringTable.Lookup(-1251508552),
            StringTable.Lookup(-1251510553), StringTable.Lookup(-1251510576), StringTable.Lookup(-1251510579), StringTable.Lookup(-1251477572),
            StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630), StringTable.Lookup(-1251510594), StringTable.Lookup(-1251510640),
            StringTable.Lookup(-1251500345), StringTable.Lookup(-1251500360), StringTable.Lookup(-1251510641), StringTable.Lookup(-1251510670),
            StringTable.Lookup(-1251510685), StringTable.Lookup(-1251510691)}),
        New ExportTarget(StringTable.Lookup(-1251516291), StringTable.Lookup(-1251510727), New List(Of String) From {
            StringTable.Lookup(-1251510740), StringTable.Lookup(-1251510760), StringTable.Lookup(-1251510796), StringTable.Lookup(-1251511737),
            StringTable.Lookup(-1251510811), StringTable.Lookup(-1251510806), StringTable.Lookup(-1251510822), StringTable.Lookup(-1251510838),
            StringTable.Lookup(-1251510873), StringTable.Lookup(-1251502076), StringTable.Lookup(-1251478984), StringTable.Lookup(-1251510893),
            StringTable.Lookup(-1251500042), StringTable.Lookup(-1251510903), StringTable.Lookup(-1251510914), StringTable.Lookup(-1251510959),
            StringTable.Lookup(-1251510963), StringTable.Lookup(-1251510981), StringTable.Lookup(-1251511620), StringTable.Lookup(-1251511019),
            StringTable.Lookup(-1251511038), StringTable.Lookup(-1251510727), StringTable.Lookup(-1251508427), StringTable.Lookup(-1251477286),
            StringTable.Lookup(-1251510323), StringTable.Lookup(-1251515889), StringTable.Lookup(-1251511044), StringTable.Lookup(-1251511063),
            StringTable.Lookup(-1251515905), StringTable.Lookup(-1251511076), StringTable.Lookup(-1251511089), StringTable.Lookup(-1251511109),
            StringTable.Lookup(-1251511145), StringTable.Lookup(-1251511168), StringTable.Lookup(-1251511194), StringTable.Lookup(-1251511213),
            StringTable.Lookup(-1251511229), StringTable.Lookup(-1251511236), StringTable.Lookup(-1251511276), StringTable.Lookup(-1251511295),
            StringTable.Lookup(-1251491708), StringTable.Lookup(-1251508661), StringTable.Lookup(-1251482923), StringTable.Lookup(-1251521544),
            StringTable.Lookup(-1251521559), StringTable.Lookup(-1251521570), StringTable.Lookup(-1251521597), StringTable.Lookup(-1251521604)}),
        New ExportTarget(StringTable.Lookup(-1251488705), StringTable.Lookup(-1251482664), New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251482578), StringTable.Lookup(-1251521617), StringTable.Lookup(-1251501839),
            StringTable.Lookup(-1251521633), StringTable.Lookup(-1251521650), StringTable.Lookup(-1251521691), StringTable.Lookup(-1251521706),
            StringTable.Lookup(-1251521726), StringTable.Lookup(-1251521730), StringTable.Lookup(-1251521750), StringTable.Lookup(-1251521785),
            StringTable.Lookup(-1251521808), StringTable.Lookup(-1251521811), StringTable.Lookup(-1251521826), StringTable.Lookup(-1251521845),
            StringTable.Lookup(-1251521884), StringTable.Lookup(-1251521903), StringTable.Lookup(-1251521918), StringTable.Lookup(-1251521924),
            StringTable.Lookup(-1251521943), StringTable.Lookup(-1251521958), StringTable.Lookup(-1251521993), StringTable.Lookup(-1251522015),
            StringTable.Lookup(-1251522029), StringTable.Lookup(-1251522035), StringTable.Lookup(-1251522049), StringTable.Lookup(-1251522071),
            StringTable.Lookup(-1251522085), StringTable.Lookup(-1251522123), StringTable.Lookup(-1251513414), StringTable.Lookup(-1251522137),
            StringTable.Lookup(-1251513446), StringTable.Lookup(-1251513628), StringTable.Lookup(-1251513647), StringTable.Lookup(-1251513662),
            StringTable.Lookup(-1251513484), StringTable.Lookup(-1251513498), StringTable.Lookup(-1251513520), StringTable.Lookup(-1251513534),
            StringTable.Lookup(-1251513540), StringTable.Lookup(-1251513554), StringTable.Lookup(-1251513576), StringTable.Lookup(-1251513590),
            StringTable.Lookup(-1251522157), StringTable.Lookup(-1251522176), StringTable.Lookup(-1251522179), StringTable.Lookup(-1251522196),
            StringTable.Lookup(-1251522210), StringTable.Lookup(-1251522232), StringTable.Lookup(-1251522246), StringTable.Lookup(-1251522283),
            StringTable.Lookup(-1251522300), StringTable.Lookup(-1251522313), StringTable.Lookup(-1251522330), StringTable.Lookup(-1251522351),
            StringTable.Lookup(-1251522368), StringTable.Lookup(-1251522381), StringTable.Lookup(-1251509860), StringTable.Lookup(-1251513393),
            StringTable.Lookup(-1251476798), StringTable.Lookup(-1251500142), StringTable.Lookup(-1251476804), StringTable.Lookup(-1251482616),
            StringTable.Lookup(-1251476817), StringTable.Lookup(-1251522398), StringTable.Lookup(-1251522407), StringTable.Lookup(-1251522441),
            StringTable.Lookup(-1251522451), StringTable.Lookup(-1251522469), StringTable.Lookup(-1251522506), StringTable.Lookup(-1251522515),
            StringTable.Lookup(-1251522536), StringTable.Lookup(-1251520521), StringTable.Lookup(-1251520542), StringTable.Lookup(-1251520551),
            StringTable.Lookup(-1251520588), StringTable.Lookup(-1251520605), StringTable.Lookup(-1251520610), StringTable.Lookup(-1251520652),
            StringTable.Lookup(-1251520670), StringTable.Lookup(-1251520680), StringTable.Lookup(-1251520713), StringTable.Lookup(-1251520734),
            StringTable.Lookup(-1251520743), StringTable.Lookup(-1251520780), StringTable.Lookup(-1251520797), StringTable.Lookup(-1251520802),
            StringTable.Lookup(-1251520843), StringTable.Lookup(-1251520864), StringTable.Lookup(-1251520865), StringTable.Lookup(-1251520907),
            StringTable.Lookup(-1251520925), StringTable.Lookup(-1251520935), StringTable.Lookup(-1251520972), StringTable.Lookup(-1251520989),
            StringTable.Lookup(-1251520994), StringTable.Lookup(-1251521035), StringTable.Lookup(-1251521056), StringTable.Lookup(-1251521057),
            StringTable.Lookup(-1251521078), StringTable.Lookup(-1251521119), StringTable.Lookup(-1251521124), StringTable.Lookup(-1251521142),
            StringTable.Lookup(-1251521184), StringTable.Lookup(-1251521186), StringTable.Lookup(-1251521227), StringTable.Lookup(-1251521248),
            StringTable.Lookup(-1251521249), StringTable.Lookup(-1251521270), StringTable.Lookup(-1251521311), StringTable.Lookup(-1251521316),
            StringTable.Lookup(-1251521333), StringTable.Lookup(-1251521370), StringTable.Lookup(-1251521390), StringTable.Lookup(-1251521399),
            StringTable.Lookup(-1251521436), StringTable.Lookup(-1251521453), StringTable.Lookup(-1251521457), StringTable.Lookup(-1251521477),
            StringTable.Lookup(-1251521513), StringTable.Lookup(-1251521533), StringTable.Lookup(-1251523585), StringTable.Lookup(-1251523605),
            StringTable.Lookup(-1251523641), StringTable.Lookup(-1251523661), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630)}),
        New ExportTarget(StringTable.Lookup(-1251488743), StringTable.Lookup(-1251510417), New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080), StringTable.Lookup(-1251477096),
            StringTable.Lookup(-1251477112), StringTable.Lookup(-1251477128), StringTable.Lookup(-1251511637), StringTable.Lookup(-1251501849),
            StringTable.Lookup(-1251501866), StringTable.Lookup(-1251501887), StringTable.Lookup(-1251511674), StringTable.Lookup(-1251511681),
            StringTable.Lookup(-1251511701), StringTable.Lookup(-1251511750), StringTable.Lookup(-1251511780), StringTable.Lookup(-1251511799),
            StringTable.Lookup(-1251511814), StringTable.Lookup(-1251511853), StringTable.Lookup(-1251511872), StringTable.Lookup(-1251511876),
            StringTable.Lookup(-1251511891), StringTable.Lookup(-1251511911), StringTable.Lookup(-1251501904), StringTable.Lookup(-1251510838),
            StringTable.Lookup(-1251511945), StringTable.Lookup(-1251482597), StringTable.Lookup(-1251510142), StringTable.Lookup(-1251501960),
            StringTable.Lookup(-1251501996), StringTable.Lookup(-1251502016), StringTable.Lookup(-1251502020), StringTable.Lookup(-1251502040),
            StringTable.Lookup(-1251509860), StringTable.Lookup(-1251510873), StringTable.Lookup(-1251512026), StringTable.Lookup(-1251500062),
            StringTable.Lookup(-1251510903), StringTable.Lookup(-1251512100), StringTable.Lookup(-1251510242), StringTable.Lookup(-1251510263),
            StringTable.Lookup(-1251513393), StringTable.Lookup(-1251515858), StringTable.Lookup(-1251508313), StringTable.Lookup(-1251477202),
            StringTable.Lookup(-1251512131), StringTable.Lookup(-1251523672), StringTable.Lookup(-1251511620), StringTable.Lookup(-1251512264),
            StringTable.Lookup(-1251512280), StringTable.Lookup(-1251510273), StringTable.Lookup(-1251482616), StringTable.Lookup(-1251510395),
            StringTable.Lookup(-1251510389), StringTable.Lookup(-1251510407), StringTable.Lookup(-1251523711), StringTable.Lookup(-1251510417),
            StringTable.Lookup(-1251523728), StringTable.Lookup(-1251510479), StringTable.Lookup(-1251510504), StringTable.Lookup(-1251510539),
            StringTable.Lookup(-1251508552), StringTable.Lookup(-1251510553), StringTable.Lookup(-1251511076), StringTable.Lookup(-1251477572),
            StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630), StringTable.Lookup(-1251510594), StringTable.Lookup(-1251500345),
            StringTable.Lookup(-1251500360), StringTable.Lookup(-1251510641), StringTable.Lookup(-1251523741), StringTable.Lookup(-1251523746),
            StringTable.Lookup(-1251523786), StringTable.Lookup(-1251510670), StringTable.Lookup(-1251510685)}),
        New ExportTarget(StringTable.Lookup(-1251516099), StringTable.Lookup(-1251510727), New List(Of String) From {
            StringTable.Lookup(-1251510740), StringTable.Lookup(-1251510760), StringTable.Lookup(-1251510796), StringTable.Lookup(-1251510811),
            StringTable.Lookup(-1251510806), StringTable.Lookup(-1251510822), StringTable.Lookup(-1251510838), StringTable.Lookup(-1251510873),
            StringTable.Lookup(-1251502076), StringTable.Lookup(-1251478984), StringTable.Lookup(-1251510893), StringTable.Lookup(-1251500042),
            StringTable.Lookup(-1251510903), StringTable.Lookup(-1251510914), StringTable.Lookup(-1251510959), StringTable.Lookup(-1251510963),
            StringTable.Lookup(-1251510981), StringTable.Lookup(-1251511620), StringTable.Lookup(-1251511038), StringTable.Lookup(-1251510727),
            StringTable.Lookup(-1251508427), StringTable.Lookup(-1251477286), StringTable.Lookup(-1251515889), StringTable.Lookup(-1251511044),
            StringTable.Lookup(-1251511063), StringTable.Lookup(-1251515905), StringTable.Lookup(-1251511076), StringTable.Lookup(-1251511089),
            StringTable.Lookup(-1251511109), StringTable.Lookup(-1251511145), StringTable.Lookup(-1251511168), StringTable.Lookup(-1251511194),
            StringTable.Lookup(-1251511213), StringTable.Lookup(-1251511229), StringTable.Lookup(-1251511236), StringTable.Lookup(-1251511276),
            StringTable.Lookup(-1251511295), StringTable.Lookup(-1251491708), StringTable.Lookup(-1251508661), StringTable.Lookup(-1251482923),
            StringTable.Lookup(-1251521544), StringTable.Lookup(-1251521559), StringTable.Lookup(-1251521570), StringTable.Lookup(-1251521597),
            StringTable.Lookup(-1251521604)}),
        New ExportTarget(StringTable.Lookup(-1251490823), StringTable.Lookup(-1251523796), New List(Of String) From {
            StringTable.Lookup(-1251500062), StringTable.Lookup(-1251523812), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251523796), StringTable.Lookup(-1251523838), StringTable.Lookup(-1251523867),
            StringTable.Lookup(-1251523875), StringTable.Lookup(-1251523896), StringTable.Lookup(-1251491708), StringTable.Lookup(-1251523934),
            StringTable.Lookup(-1251512465), StringTable.Lookup(-1251523937)}),
        New ExportTarget(StringTable.Lookup(-1251523965), StringTable.Lookup(-1251523796), New List(Of String) From {
            StringTable.Lookup(-1251482597), StringTable.Lookup(-1251523969), StringTable.Lookup(-1251524009), StringTable.Lookup(-1251510273),
            StringTable.Lookup(-1251482616), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630),
            StringTable.Lookup(-1251523796), StringTable.Lookup(-1251512465)}),
        New ExportTarget(StringTable.Lookup(-1251490839), StringTable.Lookup(-1251482664), New List(Of String) From {
            StringTable.Lookup(-1251524031), StringTable.Lookup(-1251501780), StringTable.Lookup(-1251524033), StringTable.Lookup(-1251482664),
            StringTable.Lookup(-1251501798), StringTable.Lookup(-1251482578), StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080),
            StringTable.Lookup(-1251477096), StringTable.Lookup(-1251477112), StringTable.Lookup(-1251477128), StringTable.Lookup(-1251501849),
            StringTable.Lookup(-1251501866), StringTable.Lookup(-1251501887), StringTable.Lookup(-1251513348), StringTable.Lookup(-1251524054),
            StringTable.Lookup(-1251501839), StringTable.Lookup(-1251509764), StringTable.Lookup(-1251524095), StringTable.Lookup(-1251524101),
            StringTable.Lookup(-1251524132), StringTable.Lookup(-1251524175), StringTable.Lookup(-1251524182), StringTable.Lookup(-1251524223),
            StringTable.Lookup(-1251524228), StringTable.Lookup(-1251524245), StringTable.Lookup(-1251524282), StringTable.Lookup(-1251509821),
            StringTable.Lookup(-1251509825), StringTable.Lookup(-1251524291), StringTable.Lookup(-1251524307), StringTable.Lookup(-1251524326),
            StringTable.Lookup(-1251524367), StringTable.Lookup(-1251524375), StringTable.Lookup(-1251524410), StringTable.Lookup(-1251501904),
            StringTable.Lookup(-1251482760), StringTable.Lookup(-1251524418), StringTable.Lookup(-1251524464), StringTable.Lookup(-1251513414),
            StringTable.Lookup(-1251524469), StringTable.Lookup(-1251524505), StringTable.Lookup(-1251513430), StringTable.Lookup(-1251501907),
            StringTable.Lookup(-1251513446), StringTable.Lookup(-1251513628), StringTable.Lookup(-1251513647), StringTable.Lookup(-1251513662),
            StringTable.Lookup(-1251513484), StringTable.Lookup(-1251513498), StringTable.Lookup(-1251513520), StringTable.Lookup(-1251513534),
            StringTable.Lookup(-1251513540), StringTable.Lookup(-1251513554), StringTable.Lookup(-1251513576), StringTable.Lookup(-1251513590),
            StringTable.Lookup(-1251524526), StringTable.Lookup(-1251524536), StringTable.Lookup(-1251482597), StringTable.Lookup(-1251524575),
            StringTable.Lookup(-1251524602), StringTable.Lookup(-1251501922), StringTable.Lookup(-1251482816), StringTable.Lookup(-1251501960),
            StringTable.Lookup(-1251501996), StringTable.Lookup(-1251502016), StringTable.Lookup(-1251502020), StringTable.Lookup(-1251502040),
            StringTable.Lookup(-1251522587), StringTable.Lookup(-1251522606), StringTable.Lookup(-1251501941), StringTable.Lookup(-1251522624),
            StringTable.Lookup(-1251509860), StringTable.Lookup(-1251502076), StringTable.Lookup(-1251500042), StringTable.Lookup(-1251500062),
            StringTable.Lookup(-1251512094), StringTable.Lookup(-1251500066), StringTable.Lookup(-1251500083), StringTable.Lookup(-1251500109),
            StringTable.Lookup(-1251522628), StringTable.Lookup(-1251513393), StringTable.Lookup(-1251477212), StringTable.Lookup(-1251500127),
            StringTable.Lookup(-1251512733), StringTable.Lookup(-1251522654), StringTable.Lookup(-1251522661), StringTable.Lookup(-1251522677),
            StringTable.Lookup(-1251500142), StringTable.Lookup(-1251513665), StringTable.Lookup(-1251513682), StringTable.Lookup(-1251513703),
            StringTable.Lookup(-1251513886), StringTable.Lookup(-1251513890), StringTable.Lookup(-1251513910), StringTable.Lookup(-1251513718),
            StringTable.Lookup(-1251513753), StringTable.Lookup(-1251513776), StringTable.Lookup(-1251513779), StringTable.Lookup(-1251513794),
            StringTable.Lookup(-1251513813), StringTable.Lookup(-1251513852), StringTable.Lookup(-1251513871), StringTable.Lookup(-1251522696),
            StringTable.Lookup(-1251500146), StringTable.Lookup(-1251500168), StringTable.Lookup(-1251500204), StringTable.Lookup(-1251510273),
            StringTable.Lookup(-1251522730), StringTable.Lookup(-1251522741), StringTable.Lookup(-1251522771), StringTable.Lookup(-1251522786),
            StringTable.Lookup(-1251522808), StringTable.Lookup(-1251522824), StringTable.Lookup(-1251482616), StringTable.Lookup(-1251522833),
            StringTable.Lookup(-1251502518), StringTable.Lookup(-1251500224), StringTable.Lookup(-1251500255), StringTable.Lookup(-1251513946),
            StringTable.Lookup(-1251502553), StringTable.Lookup(-1251500262), StringTable.Lookup(-1251500301), StringTable.Lookup(-1251513967),
            StringTable.Lookup(-1251514118), StringTable.Lookup(-1251514154), StringTable.Lookup(-1251514174), StringTable.Lookup(-1251513982),
            StringTable.Lookup(-1251513985), StringTable.Lookup(-1251514008), StringTable.Lookup(-1251514043), StringTable.Lookup(-1251514058),
            StringTable.Lookup(-1251514077), StringTable.Lookup(-1251514084), StringTable.Lookup(-1251514103), StringTable.Lookup(-1251500312),
            StringTable.Lookup(-1251514178), StringTable.Lookup(-1251522875), StringTable.Lookup(-1251514199), StringTable.Lookup(-1251514216),
            StringTable.Lookup(-1251514229), StringTable.Lookup(-1251514268), StringTable.Lookup(-1251514287), StringTable.Lookup(-1251514302),
            StringTable.Lookup(-1251514305), StringTable.Lookup(-1251514328), StringTable.Lookup(-1251514363), StringTable.Lookup(-1251512330),
            StringTable.Lookup(-1251512349), StringTable.Lookup(-1251512356), StringTable.Lookup(-1251512376), StringTable.Lookup(-1251512412),
            StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630), StringTable.Lookup(-1251522893),
            StringTable.Lookup(-1251522909), StringTable.Lookup(-1251522932), StringTable.Lookup(-1251500345), StringTable.Lookup(-1251500360),
            StringTable.Lookup(-1251477398), StringTable.Lookup(-1251500398), StringTable.Lookup(-1251522962), StringTable.Lookup(-1251522990),
            StringTable.Lookup(-1251522998), StringTable.Lookup(-1251502570), StringTable.Lookup(-1251513375), StringTable.Lookup(-1251513390),
            StringTable.Lookup(-1251482795), StringTable.Lookup(-1251500404)}),
        New ExportTarget(StringTable.Lookup(-1251490854), StringTable.Lookup(-1251482664), New List(Of String) From {
            StringTable.Lookup(-1251524031), StringTable.Lookup(-1251501780), StringTable.Lookup(-1251524033), StringTable.Lookup(-1251482664),
            StringTable.Lookup(-1251501798), StringTable.Lookup(-1251482578), StringTable.Lookup(-1251523034), StringTable.Lookup(-1251523046),
            StringTable.Lookup(-1251523075), StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080), StringTable.Lookup(-1251477096),
            StringTable.Lookup(-1251477112), StringTable.Lookup(-1251477128), StringTable.Lookup(-1251501849), StringTable.Lookup(-1251501866),
            StringTable.Lookup(-1251501887), StringTable.Lookup(-1251523113), StringTable.Lookup(-1251513348), StringTable.Lookup(-1251524054),
            StringTable.Lookup(-1251501839), StringTable.Lookup(-1251509764), StringTable.Lookup(-1251524095), StringTable.Lookup(-1251524101),
            StringTable.Lookup(-1251524132), StringTable.Lookup(-1251524175), StringTable.Lookup(-1251524182), StringTable.Lookup(-1251524223),
            StringTable.Lookup(-1251524228), StringTable.Lookup(-1251524245), StringTable.Lookup(-1251524282), StringTable.Lookup(-1251509821),
            StringTable.Lookup(-1251509825), StringTable.Lookup(-1251524291), StringTable.Lookup(-1251524307), StringTable.Lookup(-1251524326),
            StringTable.Lookup(-1251524367), StringTable.Lookup(-1251524375), StringTable.Lookup(-1251524410), StringTable.Lookup(-1251501904),
            StringTable.Lookup(-1251482760), StringTable.Lookup(-1251524418), StringTable.Lookup(-1251524464), StringTable.Lookup(-1251513414),
            StringTable.Lookup(-1251524469), StringTable.Lookup(-1251524505), StringTable.Lookup(-1251513430), StringTable.Lookup(-1251501907),
            StringTable.Lookup(-1251513446), StringTable.Lookup(-1251513628), StringTable.Lookup(-1251513647), StringTable.Lookup(-1251513662),
            StringTable.Lookup(-1251513484), StringTable.Lookup(-1251513498), StringTable.Lookup(-1251513520), StringTable.Lookup(-1251513534),
            StringTable.Lookup(-1251513540), StringTable.Lookup(-1251513554), StringTable.Lookup(-1251513576), StringTable.Lookup(-1251513590),
            StringTable.Lookup(-1251524526), StringTable.Lookup(-1251524536), StringTable.Lookup(-1251482597), StringTable.Lookup(-1251524575),
            StringTable.Lookup(-1251524602), StringTable.Lookup(-1251501922), StringTable.Lookup(-1251482816), StringTable.Lookup(-1251501960),
            StringTable.Lookup(-1251501996), StringTable.Lookup(-1251502016), StringTable.Lookup(-1251502020), StringTable.Lookup(-1251502040),
            StringTable.Lookup(-1251522587), StringTable.Lookup(-1251522606), StringTable.Lookup(-1251501941), StringTable.Lookup(-1251522624),
            StringTable.Lookup(-1251509860), StringTable.Lookup(-1251502076), StringTable.Lookup(-1251500042), StringTable.Lookup(-1251500062),
            StringTable.Lookup(-1251512094), StringTable.Lookup(-1251500066), StringTable.Lookup(-1251500083), StringTable.Lookup(-1251500109),
            StringTable.Lookup(-1251522628), StringTable.Lookup(-1251513393), StringTable.Lookup(-1251477212), StringTable.Lookup(-1251500127),
            StringTable.Lookup(-1251512733), StringTable.Lookup(-1251522654), StringTable.Lookup(-1251522661), StringTable.Lookup(-1251522677),
            StringTable.Lookup(-1251500142), StringTable.Lookup(-1251513665), StringTable.Lookup(-1251513682), StringTable.Lookup(-1251513703),
            StringTable.Lookup(-1251513718), StringTable.Lookup(-1251513753), StringTable.Lookup(-1251513776), StringTable.Lookup(-1251513779),
            StringTable.Lookup(-1251513794), StringTable.Lookup(-1251513813), StringTable.Lookup(-1251513852), StringTable.Lookup(-1251513871),
            StringTable.Lookup(-1251513886), StringTable.Lookup(-1251513890), StringTable.Lookup(-1251513910), StringTable.Lookup(-1251522696),
            StringTable.Lookup(-1251500146), StringTable.Lookup(-1251500168), StringTable.Lookup(-1251500204), StringTable.Lookup(-1251510273),
            StringTable.Lookup(-1251522730), StringTable.Lookup(-1251522741), StringTable.Lookup(-1251522771), StringTable.Lookup(-1251522786),
            StringTable.Lookup(-1251522808), StringTable.Lookup(-1251522824), StringTable.Lookup(-1251482616), StringTable.Lookup(-1251522833),
            StringTable.Lookup(-1251502518), StringTable.Lookup(-1251500255), StringTable.Lookup(-1251500224), StringTable.Lookup(-1251513946),
            StringTable.Lookup(-1251502553), StringTable.Lookup(-1251500262), StringTable.Lookup(-1251500301), StringTable.Lookup(-1251513967),
            StringTable.Lookup(-1251513982), StringTable.Lookup(-1251513985), StringTable.Lookup(-1251514008), StringTable.Lookup(-1251514043),
            StringTable.Lookup(-1251514058), StringTable.Lookup(-1251514077), StringTable.Lookup(-1251514084), StringTable.Lookup(-1251514103),
            StringTable.Lookup(-1251514118), StringTable.Lookup(-1251514154), StringTable.Lookup(-1251514174), StringTable.Lookup(-1251500312),
            StringTable.Lookup(-1251514178), StringTable.Lookup(-1251522875), StringTable.Lookup(-1251514199), StringTable.Lookup(-1251514216),
            StringTable.Lookup(-1251514229), StringTable.Lookup(-1251514268), StringTable.Lookup(-1251514287), StringTable.Lookup(-1251514302),
            StringTable.Lookup(-1251514305), StringTable.Lookup(-1251514328), StringTable.Lookup(-1251514363), StringTable.Lookup(-1251512330),
            StringTable.Lookup(-1251512349), StringTable.Lookup(-1251512356), StringTable.Lookup(-1251512376), StringTable.Lookup(-1251512412),
            StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630), StringTable.Lookup(-1251522893),
            StringTable.Lookup(-1251522909), StringTable.Lookup(-1251522932), StringTable.Lookup(-1251500345), StringTable.Lookup(-1251500360),
            StringTable.Lookup(-1251477398), StringTable.Lookup(-1251500398), StringTable.Lookup(-1251522962), StringTable.Lookup(-1251522990),
            StringTable.Lookup(-1251522998), StringTable.Lookup(-1251502570), StringTable.Lookup(-1251513375), StringTable.Lookup(-1251513390),
            StringTable.Lookup(-1251482795), StringTable.Lookup(-1251500404)}),
        New ExportTarget(StringTable.Lookup(-1251509732), String.Empty, New List(Of String) From {
            StringTable.Lookup(-1251523124), StringTable.Lookup(-1251523144), StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080),
            StringTable.Lookup(-1251477096), StringTable.Lookup(-1251477112), StringTable.Lookup(-1251477128), StringTable.Lookup(-1251523180),
            StringTable.Lookup(-1251523198), StringTable.Lookup(-1251523226), StringTable.Lookup(-1251523233), StringTable.Lookup(-1251523276),
            StringTable.Lookup(-1251523283), StringTable.Lookup(-1251523302), StringTable.Lookup(-1251523341), StringTable.Lookup(-1251523371),
            StringTable.Lookup(-1251523391), StringTable.Lookup(-1251523398), StringTable.Lookup(-1251523430), StringTable.Lookup(-1251523466),
            StringTable.Lookup(-1251523475), StringTable.Lookup(-1251523519), StringTable.Lookup(-1251523548), StringTable.Lookup(-1251523556),
            StringTable.Lookup(-1251517450), StringTable.Lookup(-1251517484), StringTable.Lookup(-1251517490), StringTable.Lookup(-1251517527),
            StringTable.Lookup(-1251517561), StringTable.Lookup(-1251517584), StringTable.Lookup(-1251517615), StringTable.Lookup(-1251517640),
            StringTable.Lookup(-1251482760), StringTable.Lookup(-1251517656), StringTable.Lookup(-1251517696), StringTable.Lookup(-1251517709),
            StringTable.Lookup(-1251517737), StringTable.Lookup(-1251517759), StringTable.Lookup(-1251517767), StringTable.Lookup(-1251517801),
            StringTable.Lookup(-1251517810), StringTable.Lookup(-1251517865), StringTable.Lookup(-1251517904), StringTable.Lookup(-1251517919),
            StringTable.Lookup(-1251517948), StringTable.Lookup(-1251517953), StringTable.Lookup(-1251517995), StringTable.Lookup(-1251518013),
            StringTable.Lookup(-1251518017), StringTable.Lookup(-1251500066), StringTable.Lookup(-1251518057), StringTable.Lookup(-1251518091),
            StringTable.Lookup(-1251510263), StringTable.Lookup(-1251518104), StringTable.Lookup(-1251518143), StringTable.Lookup(-1251477212),
            StringTable.Lookup(-1251518148), StringTable.Lookup(-1251518168), StringTable.Lookup(-1251518203), StringTable.Lookup(-1251518211),
            StringTable.Lookup(-1251518255), StringTable.Lookup(-1251518259), StringTable.Lookup(-1251518304), StringTable.Lookup(-1251518312),
            StringTable.Lookup(-1251518351), StringTable.Lookup(-1251518358), StringTable.Lookup(-1251518400), StringTable.Lookup(-1251518402),
            StringTable.Lookup(-1251518448), StringTable.Lookup(-1251516425), StringTable.Lookup(-1251516439), StringTable.Lookup(-1251516476),
            StringTable.Lookup(-1251516483), StringTable.Lookup(-1251516497), StringTable.Lookup(-1251516539), StringTable.Lookup(-1251516553),
            StringTable.Lookup(-1251516564), StringTable.Lookup(-1251516601), StringTable.Lookup(-1251516622), StringTable.Lookup(-1251516651),
            StringTable.Lookup(-1251516672), StringTable.Lookup(-1251516678), StringTable.Lookup(-1251516720), StringTable.Lookup(-1251516727),
            StringTable.Lookup(-1251516764), StringTable.Lookup(-1251516771), StringTable.Lookup(-1251516791), StringTable.Lookup(-1251482616),
            StringTable.Lookup(-1251516827), StringTable.Lookup(-1251516846), StringTable.Lookup(-1251516856), StringTable.Lookup(-1251516883),
            StringTable.Lookup(-1251516922), StringTable.Lookup(-1251516935), StringTable.Lookup(-1251516963), StringTable.Lookup(-1251517003),
            StringTable.Lookup(-1251517018), StringTable.Lookup(-1251517040), StringTable.Lookup(-1251517047), StringTable.Lookup(-1251517061),
            StringTable.Lookup(-1251517099), StringTable.Lookup(-1251517113), StringTable.Lookup(-1251517122), StringTable.Lookup(-1251517167),
            StringTable.Lookup(-1251517176), StringTable.Lookup(-1251517211), StringTable.Lookup(-1251517230), StringTable.Lookup(-1251517237),
            StringTable.Lookup(-1251517280), StringTable.Lookup(-1251517297), StringTable.Lookup(-1251517334), StringTable.Lookup(-1251517391),
            StringTable.Lookup(-1251517412), StringTable.Lookup(-1251517237), StringTable.Lookup(-1251519493), StringTable.Lookup(-1251519527),
            StringTable.Lookup(-1251519556), StringTable.Lookup(-1251519600), StringTable.Lookup(-1251519606), StringTable.Lookup(-1251519636),
            StringTable.Lookup(-1251519674), StringTable.Lookup(-1251519686), StringTable.Lookup(-1251519715), StringTable.Lookup(-1251519755),
            StringTable.Lookup(-1251519767), StringTable.Lookup(-1251519795), StringTable.Lookup(-1251519835), StringTable.Lookup(-1251519842),
            StringTable.Lookup(-1251519888), StringTable.Lookup(-1251519893), StringTable.Lookup(-1251519921), StringTable.Lookup(-1251519964),
            StringTable.Lookup(-1251519982), StringTable.Lookup(-1251520011), StringTable.Lookup(-1251520030), StringTable.Lookup(-1251520058),
            StringTable.Lookup(-1251520066), StringTable.Lookup(-1251520106), StringTable.Lookup(-1251520114), StringTable.Lookup(-1251520154),
            StringTable.Lookup(-1251520187), StringTable.Lookup(-1251520206), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251520215), StringTable.Lookup(-1251520243), StringTable.Lookup(-1251520261),
            StringTable.Lookup(-1251520298), StringTable.Lookup(-1251520308), StringTable.Lookup(-1251520328), StringTable.Lookup(-1251520363),
            StringTable.Lookup(-1251520381), StringTable.Lookup(-1251520391), StringTable.Lookup(-1251520405), StringTable.Lookup(-1251520436),
            StringTable.Lookup(-1251520475), StringTable.Lookup(-1251520483), StringTable.Lookup(-1251520502), StringTable.Lookup(-1251518493),
            StringTable.Lookup(-1251518504), StringTable.Lookup(-1251518543), StringTable.Lookup(-1251518546), StringTable.Lookup(-1251518585),
            StringTable.Lookup(-1251518596), StringTable.Lookup(-1251518635), StringTable.Lookup(-1251518641), StringTable.Lookup(-1251518682),
            StringTable.Lookup(-1251518696), StringTable.Lookup(-1251518723), StringTable.Lookup(-1251518761), StringTable.Lookup(-1251518775),
            StringTable.Lookup(-1251518813), StringTable.Lookup(-1251518843), StringTable.Lookup(-1251518849), StringTable.Lookup(-1251518895),
            StringTable.Lookup(-1251518901), StringTable.Lookup(-1251518931), StringTable.Lookup(-1251518950), StringTable.Lookup(-1251518989),
            StringTable.Lookup(-1251519000), StringTable.Lookup(-1251519037), StringTable.Lookup(-1251519046), StringTable.Lookup(-1251519087),
            StringTable.Lookup(-1251519095), StringTable.Lookup(-1251519136), StringTable.Lookup(-1251519143), StringTable.Lookup(-1251519177),
            StringTable.Lookup(-1251519186), StringTable.Lookup(-1251519206), StringTable.Lookup(-1251519235), StringTable.Lookup(-1251519250),
            StringTable.Lookup(-1251519292), StringTable.Lookup(-1251519298), StringTable.Lookup(-1251519318), StringTable.Lookup(-1251519347),
            StringTable.Lookup(-1251519368), StringTable.Lookup(-1251519401), StringTable.Lookup(-1251519422), StringTable.Lookup(-1251519431),
            StringTable.Lookup(-1251519469), StringTable.Lookup(-1251519473), StringTable.Lookup(-1251529735), StringTable.Lookup(-1251529776),
            StringTable.Lookup(-1251529783), StringTable.Lookup(-1251529823), StringTable.Lookup(-1251529851), StringTable.Lookup(-1251529872),
            StringTable.Lookup(-1251529878), StringTable.Lookup(-1251529919), StringTable.Lookup(-1251529922), StringTable.Lookup(-1251529955),
            StringTable.Lookup(-1251529975), StringTable.Lookup(-1251530004), StringTable.Lookup(-1251530018), StringTable.Lookup(-1251530038),
            StringTable.Lookup(-1251530073), StringTable.Lookup(-1251530095), StringTable.Lookup(-1251477398), StringTable.Lookup(-1251500398),
            StringTable.Lookup(-1251530123), StringTable.Lookup(-1251530143), StringTable.Lookup(-1251530159), StringTable.Lookup(-1251530167),
            StringTable.Lookup(-1251530193), StringTable.Lookup(-1251530234), StringTable.Lookup(-1251530248), StringTable.Lookup(-1251530276),
            StringTable.Lookup(-1251530317), StringTable.Lookup(-1251530327), StringTable.Lookup(-1251530368), StringTable.Lookup(-1251530374),
            StringTable.Lookup(-1251530414), StringTable.Lookup(-1251530441), StringTable.Lookup(-1251530453), StringTable.Lookup(-1251530483),
            StringTable.Lookup(-1251530501), StringTable.Lookup(-1251530543), StringTable.Lookup(-1251482795), StringTable.Lookup(-1251530547),
            StringTable.Lookup(-1251530585), StringTable.Lookup(-1251530595), StringTable.Lookup(-1251530609), StringTable.Lookup(-1251530628),
            StringTable.Lookup(-1251530644), StringTable.Lookup(-1251530682), StringTable.Lookup(-1251530691), StringTable.Lookup(-1251530712),
            StringTable.Lookup(-1251530745), StringTable.Lookup(-1251528712), StringTable.Lookup(-1251528749), StringTable.Lookup(-1251528758),
            StringTable.Lookup(-1251528787), StringTable.Lookup(-1251528807), StringTable.Lookup(-1251528842), StringTable.Lookup(-1251528855),
            StringTable.Lookup(-1251528895), StringTable.Lookup(-1251528910), StringTable.Lookup(-1251528913), StringTable.Lookup(-1251528934),
            StringTable.Lookup(-1251528969), StringTable.Lookup(-1251528992), StringTable.Lookup(-1251529000), StringTable.Lookup(-1251529034),
            StringTable.Lookup(-1251529047), StringTable.Lookup(-1251500404)}),
        New ExportTarget(StringTable.Lookup(-1251490886), StringTable.Lookup(-1251510417), New List(Of String) From {
            StringTable.Lookup(-1251482664), StringTable.Lookup(-1251477064), StringTable.Lookup(-1251477080), StringTable.Lookup(-1251477096),
            StringTable.Lookup(-1251477112), StringTable.Lookup(-1251477128), StringTable.Lookup(-1251511637), StringTable.Lookup(-1251501849),
            StringTable.Lookup(-1251501866), StringTable.Lookup(-1251501887), StringTable.Lookup(-1251511674), StringTable.Lookup(-1251511681),
            StringTable.Lookup(-1251511701), StringTable.Lookup(-1251511737), StringTable.Lookup(-1251511750), StringTable.Lookup(-1251511780),
            StringTable.Lookup(-1251511799), StringTable.Lookup(-1251511814), StringTable.Lookup(-1251511853), StringTable.Lookup(-1251511872),
            StringTable.Lookup(-1251511876), StringTable.Lookup(-1251511891), StringTable.Lookup(-1251511911), StringTable.Lookup(-1251501904),
            StringTable.Lookup(-1251510838), StringTable.Lookup(-1251511945), StringTable.Lookup(-1251482597), StringTable.Lookup(-1251510142),
            StringTable.Lookup(-1251511963), StringTable.Lookup(-1251511984), StringTable.Lookup(-1251511992), StringTable.Lookup(-1251482816),
            StringTable.Lookup(-1251501960), StringTable.Lookup(-1251501996), StringTable.Lookup(-1251502016), StringTable.Lookup(-1251502020),
            StringTable.Lookup(-1251502040), StringTable.Lookup(-1251509860), StringTable.Lookup(-1251512026), StringTable.Lookup(-1251529088),
            StringTable.Lookup(-1251512046), StringTable.Lookup(-1251512054), StringTable.Lookup(-1251500062), StringTable.Lookup(-1251512094),
            StringTable.Lookup(-1251512100), StringTable.Lookup(-1251510242), StringTable.Lookup(-1251510263), StringTable.Lookup(-1251513393),
            StringTable.Lookup(-1251515858), StringTable.Lookup(-1251508313), StringTable.Lookup(-1251477202), StringTable.Lookup(-1251512131),
            StringTable.Lookup(-1251523672), StringTable.Lookup(-1251511620), StringTable.Lookup(-1251512264), StringTable.Lookup(-1251512280),
            StringTable.Lookup(-1251512296), StringTable.Lookup(-1251510273), StringTable.Lookup(-1251482616), StringTable.Lookup(-1251510296),
            StringTable.Lookup(-1251510323), StringTable.Lookup(-1251510363), StringTable.Lookup(-1251510395), StringTable.Lookup(-1251510389),
            StringTable.Lookup(-1251510407), StringTable.Lookup(-1251523711), StringTable.Lookup(-1251510417), StringTable.Lookup(-1251523728),
            StringTable.Lookup(-1251510479), StringTable.Lookup(-1251510504), StringTable.Lookup(-1251508552), StringTable.Lookup(-1251510553),
            StringTable.Lookup(-1251510576), StringTable.Lookup(-1251510579), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251510594), StringTable.Lookup(-1251510640), StringTable.Lookup(-1251500345),
            StringTable.Lookup(-1251500360), StringTable.Lookup(-1251510641), StringTable.Lookup(-1251510670), StringTable.Lookup(-1251510685),
            StringTable.Lookup(-1251510691)}),
        New ExportTarget(StringTable.Lookup(-1251515879), StringTable.Lookup(-1251510727), New List(Of String) From {
            StringTable.Lookup(-1251510740), StringTable.Lookup(-1251510760), StringTable.Lookup(-1251510796), StringTable.Lookup(-1251511737),
            StringTable.Lookup(-1251510811), StringTable.Lookup(-1251510806), StringTable.Lookup(-1251510822), StringTable.Lookup(-1251510838),
            StringTable.Lookup(-1251510873), StringTable.Lookup(-1251502076), StringTable.Lookup(-1251478984), StringTable.Lookup(-1251510893),
            StringTable.Lookup(-1251500042), StringTable.Lookup(-1251510903), StringTable.Lookup(-1251510914), StringTable.Lookup(-1251510959),
            StringTable.Lookup(-1251510963), StringTable.Lookup(-1251510981), StringTable.Lookup(-1251511620), StringTable.Lookup(-1251511038),
            StringTable.Lookup(-1251510727), StringTable.Lookup(-1251508427), StringTable.Lookup(-1251477286), StringTable.Lookup(-1251510323),
            StringTable.Lookup(-1251529092), StringTable.Lookup(-1251515889), StringTable.Lookup(-1251511044), StringTable.Lookup(-1251511063),
            StringTable.Lookup(-1251515905), StringTable.Lookup(-1251511076), StringTable.Lookup(-1251511089), StringTable.Lookup(-1251511109),
            StringTable.Lookup(-1251511145), StringTable.Lookup(-1251511168), StringTable.Lookup(-1251511213), StringTable.Lookup(-1251511229),
            StringTable.Lookup(-1251511236), StringTable.Lookup(-1251511276), StringTable.Lookup(-1251511295), StringTable.Lookup(-1251491708),
            StringTable.Lookup(-1251508661), StringTable.Lookup(-1251482923), StringTable.Lookup(-1251521544), StringTable.Lookup(-1251521559),
            StringTable.Lookup(-1251521570), StringTable.Lookup(-1251521597), StringTable.Lookup(-1251521604)}),
        New ExportTarget(StringTable.Lookup(-1251491097), StringTable.Lookup(-1251491139), New List(Of String) From {
            StringTable.Lookup(-1251510112), StringTable.Lookup(-1251510126), StringTable.Lookup(-1251477171), StringTable.Lookup(-1251509860),
            StringTable.Lookup(-1251510224), StringTable.Lookup(-1251510227), StringTable.Lookup(-1251502076), StringTable.Lookup(-1251477194),
            StringTable.Lookup(-1251529122), StringTable.Lookup(-1251529141), StringTable.Lookup(-1251515591), StringTable.Lookup(-1251508275),
            StringTable.Lookup(-1251508333), StringTable.Lookup(-1251508342), StringTable.Lookup(-1251510981), StringTable.Lookup(-1251529179),
            StringTable.Lookup(-1251529191), StringTable.Lookup(-1251513197), StringTable.Lookup(-1251529202), StringTable.Lookup(-1251515605),
            StringTable.Lookup(-1251477286), StringTable.Lookup(-1251491136), StringTable.Lookup(-1251513263), StringTable.Lookup(-1251509119),
            StringTable.Lookup(-1251511044), StringTable.Lookup(-1251508525), StringTable.Lookup(-1251515230), StringTable.Lookup(-1251491113),
            StringTable.Lookup(-1251513280), StringTable.Lookup(-1251511076), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251510641), StringTable.Lookup(-1251529221), StringTable.Lookup(-1251508661),
            StringTable.Lookup(-1251482923), StringTable.Lookup(-1251491139), StringTable.Lookup(-1251512465), StringTable.Lookup(-1251491276),
            StringTable.Lookup(-1251508678), StringTable.Lookup(-1251508694), StringTable.Lookup(-1251529258), StringTable.Lookup(-1251529272)}),
        New ExportTarget(StringTable.Lookup(-1251490904), StringTable.Lookup(-1251491708), New List(Of String) From {
            StringTable.Lookup(-1251529308), StringTable.Lookup(-1251529325), StringTable.Lookup(-1251529334), StringTable.Lookup(-1251529363),
            StringTable.Lookup(-1251529408), StringTable.Lookup(-1251529435), StringTable.Lookup(-1251529447), StringTable.Lookup(-1251529475),
            StringTable.Lookup(-1251529519), StringTable.Lookup(-1251529526), StringTable.Lookup(-1251529553), StringTable.Lookup(-1251529600),
            StringTable.Lookup(-1251529627), StringTable.Lookup(-1251529634), StringTable.Lookup(-1251529677), StringTable.Lookup(-1251529708),
            StringTable.Lookup(-1251529719), StringTable.Lookup(-1251531801), StringTable.Lookup(-1251531815), StringTable.Lookup(-1251531855),
            StringTable.Lookup(-1251531864), StringTable.Lookup(-1251531901), StringTable.Lookup(-1251531910), StringTable.Lookup(-1251531950),
            StringTable.Lookup(-1251531958), StringTable.Lookup(-1251531998), StringTable.Lookup(-1251532006), StringTable.Lookup(-1251532046),
            StringTable.Lookup(-1251532054), StringTable.Lookup(-1251532094), StringTable.Lookup(-1251532102), StringTable.Lookup(-1251532143),
            StringTable.Lookup(-1251532146), StringTable.Lookup(-1251532185), StringTable.Lookup(-1251532196), StringTable.Lookup(-1251532235),
            StringTable.Lookup(-1251532254), StringTable.Lookup(-1251532261), StringTable.Lookup(-1251532304), StringTable.Lookup(-1251532311),
            StringTable.Lookup(-1251532346), StringTable.Lookup(-1251532354), StringTable.Lookup(-1251532394), StringTable.Lookup(-1251532402),
            StringTable.Lookup(-1251532442), StringTable.Lookup(-1251532450), StringTable.Lookup(-1251532490), StringTable.Lookup(-1251532498),
            StringTable.Lookup(-1251532538), StringTable.Lookup(-1251532546), StringTable.Lookup(-1251532586), StringTable.Lookup(-1251532594),
            StringTable.Lookup(-1251532634), StringTable.Lookup(-1251532642), StringTable.Lookup(-1251532682), StringTable.Lookup(-1251532690),
            StringTable.Lookup(-1251532730), StringTable.Lookup(-1251532738), StringTable.Lookup(-1251532778), StringTable.Lookup(-1251532786),
            StringTable.Lookup(-1251530778), StringTable.Lookup(-1251530786), StringTable.Lookup(-1251530826), StringTable.Lookup(-1251530834),
            StringTable.Lookup(-1251530874), StringTable.Lookup(-1251530882), StringTable.Lookup(-1251530922), StringTable.Lookup(-1251530930),
            StringTable.Lookup(-1251530970), StringTable.Lookup(-1251530978), StringTable.Lookup(-1251531018), StringTable.Lookup(-1251531026),
            StringTable.Lookup(-1251531066), StringTable.Lookup(-1251531074), StringTable.Lookup(-1251531114), StringTable.Lookup(-1251531122),
            StringTable.Lookup(-1251531162), StringTable.Lookup(-1251531170), StringTable.Lookup(-1251531210), StringTable.Lookup(-1251531218),
            StringTable.Lookup(-1251531258), StringTable.Lookup(-1251531266), StringTable.Lookup(-1251531308), StringTable.Lookup(-1251531326),
            StringTable.Lookup(-1251531336), StringTable.Lookup(-1251531370), StringTable.Lookup(-1251531380), StringTable.Lookup(-1251531398),
            StringTable.Lookup(-1251531440), StringTable.Lookup(-1251531442), StringTable.Lookup(-1251531484), StringTable.Lookup(-1251531491),
            StringTable.Lookup(-1251531510), StringTable.Lookup(-1251531549), StringTable.Lookup(-1251531560), StringTable.Lookup(-1251531599),
            StringTable.Lookup(-1251531602), StringTable.Lookup(-1251531641), StringTable.Lookup(-1251531652), StringTable.Lookup(-1251531691),
            StringTable.Lookup(-1251531710), StringTable.Lookup(-1251531717), StringTable.Lookup(-1251531760), StringTable.Lookup(-1251531767),
            StringTable.Lookup(-1251525658), StringTable.Lookup(-1251525665), StringTable.Lookup(-1251525708), StringTable.Lookup(-1251525715),
            StringTable.Lookup(-1251525734), StringTable.Lookup(-1251525773), StringTable.Lookup(-1251525784), StringTable.Lookup(-1251525823),
            StringTable.Lookup(-1251525826), StringTable.Lookup(-1251525865), StringTable.Lookup(-1251525876), StringTable.Lookup(-1251525915),
            StringTable.Lookup(-1251525934), StringTable.Lookup(-1251525941), StringTable.Lookup(-1251525984), StringTable.Lookup(-1251525991),
            StringTable.Lookup(-1251526026), StringTable.Lookup(-1251526033), StringTable.Lookup(-1251526076), StringTable.Lookup(-1251526083),
            StringTable.Lookup(-1251526102), StringTable.Lookup(-1251526141), StringTable.Lookup(-1251526152), StringTable.Lookup(-1251526191),
            StringTable.Lookup(-1251526194), StringTable.Lookup(-1251526233), StringTable.Lookup(-1251526244), StringTable.Lookup(-1251526283),
            StringTable.Lookup(-1251526277), StringTable.Lookup(-1251526315), StringTable.Lookup(-1251526331), StringTable.Lookup(-1251526348),
            StringTable.Lookup(-1251526361), StringTable.Lookup(-1251526378), StringTable.Lookup(-1251526394), StringTable.Lookup(-1251526410),
            StringTable.Lookup(-1251526426), StringTable.Lookup(-1251526442), StringTable.Lookup(-1251526458), StringTable.Lookup(-1251526474),
            StringTable.Lookup(-1251526490), StringTable.Lookup(-1251526506), StringTable.Lookup(-1251526521), StringTable.Lookup(-1251526540),
            StringTable.Lookup(-1251509860), StringTable.Lookup(-1251502076), StringTable.Lookup(-1251478984), StringTable.Lookup(-1251526555),
            StringTable.Lookup(-1251526561), StringTable.Lookup(-1251526608), StringTable.Lookup(-1251526613), StringTable.Lookup(-1251526643),
            StringTable.Lookup(-1251524636), StringTable.Lookup(-1251524642), StringTable.Lookup(-1251524687), StringTable.Lookup(-1251524693),
            StringTable.Lookup(-1251524734), StringTable.Lookup(-1251524764), StringTable.Lookup(-1251524769), StringTable.Lookup(-1251524815),
            StringTable.Lookup(-1251524824), StringTable.Lookup(-1251524862), StringTable.Lookup(-1251524891), StringTable.Lookup(-1251524897),
            StringTable.Lookup(-1251524938), StringTable.Lookup(-1251524952), StringTable.Lookup(-1251524989), StringTable.Lookup(-1251525019),
            StringTable.Lookup(-1251525025), StringTable.Lookup(-1251525072), StringTable.Lookup(-1251525077), StringTable.Lookup(-1251525107),
            StringTable.Lookup(-1251525148), StringTable.Lookup(-1251525154), StringTable.Lookup(-1251525199), StringTable.Lookup(-1251525205),
            StringTable.Lookup(-1251525246), StringTable.Lookup(-1251525276), StringTable.Lookup(-1251525281), StringTable.Lookup(-1251525327),
            StringTable.Lookup(-1251525336), StringTable.Lookup(-1251525374), StringTable.Lookup(-1251525403), StringTable.Lookup(-1251525409),
            StringTable.Lookup(-1251525450), StringTable.Lookup(-1251525464), StringTable.Lookup(-1251525501), StringTable.Lookup(-1251525531),
            StringTable.Lookup(-1251525537), StringTable.Lookup(-1251525584), StringTable.Lookup(-1251525589), StringTable.Lookup(-1251525619),
            StringTable.Lookup(-1251527708), StringTable.Lookup(-1251527714), StringTable.Lookup(-1251527759), StringTable.Lookup(-1251527765),
            StringTable.Lookup(-1251527806), StringTable.Lookup(-1251527836), StringTable.Lookup(-1251527841), StringTable.Lookup(-1251527887),
            StringTable.Lookup(-1251527896), StringTable.Lookup(-1251527934), StringTable.Lookup(-1251527963), StringTable.Lookup(-1251527969),
            StringTable.Lookup(-1251528010), StringTable.Lookup(-1251528024), StringTable.Lookup(-1251528061), StringTable.Lookup(-1251528091),
            StringTable.Lookup(-1251528097), StringTable.Lookup(-1251528144), StringTable.Lookup(-1251528149), StringTable.Lookup(-1251528179),
            StringTable.Lookup(-1251528220), StringTable.Lookup(-1251528226), StringTable.Lookup(-1251528271), StringTable.Lookup(-1251528277),
            StringTable.Lookup(-1251528318), StringTable.Lookup(-1251528348), StringTable.Lookup(-1251528353), StringTable.Lookup(-1251528399),
            StringTable.Lookup(-1251528408), StringTable.Lookup(-1251528446), StringTable.Lookup(-1251528475), StringTable.Lookup(-1251528481),
            StringTable.Lookup(-1251528522), StringTable.Lookup(-1251528536), StringTable.Lookup(-1251528573), StringTable.Lookup(-1251528603),
            StringTable.Lookup(-1251528609), StringTable.Lookup(-1251528656), StringTable.Lookup(-1251528661), StringTable.Lookup(-1251528691),
            StringTable.Lookup(-1251526684), StringTable.Lookup(-1251526690), StringTable.Lookup(-1251526735), StringTable.Lookup(-1251526741),
            StringTable.Lookup(-1251526782), StringTable.Lookup(-1251526812), StringTable.Lookup(-1251526817), StringTable.Lookup(-1251526863),
            StringTable.Lookup(-1251526872), StringTable.Lookup(-1251526910), StringTable.Lookup(-1251526939), StringTable.Lookup(-1251526945),
            StringTable.Lookup(-1251526986), StringTable.Lookup(-1251527000), StringTable.Lookup(-1251527037), StringTable.Lookup(-1251513393),
            StringTable.Lookup(-1251527067), StringTable.Lookup(-1251527084), StringTable.Lookup(-1251500142), StringTable.Lookup(-1251527090),
            StringTable.Lookup(-1251527121), StringTable.Lookup(-1251527137), StringTable.Lookup(-1251527178), StringTable.Lookup(-1251527192),
            StringTable.Lookup(-1251527229), StringTable.Lookup(-1251527259), StringTable.Lookup(-1251527280), StringTable.Lookup(-1251510273),
            StringTable.Lookup(-1251527296), StringTable.Lookup(-1251527309), StringTable.Lookup(-1251476839), StringTable.Lookup(-1251511044),
            StringTable.Lookup(-1251527328), StringTable.Lookup(-1251527335), StringTable.Lookup(-1251527374), StringTable.Lookup(-1251527403),
            StringTable.Lookup(-1251527409), StringTable.Lookup(-1251527455), StringTable.Lookup(-1251527461), StringTable.Lookup(-1251527502),
            StringTable.Lookup(-1251527531), StringTable.Lookup(-1251527540), StringTable.Lookup(-1251527577), StringTable.Lookup(-1251527586),
            StringTable.Lookup(-1251527631), StringTable.Lookup(-1251527640), StringTable.Lookup(-1251527677), StringTable.Lookup(-1251537948),
            StringTable.Lookup(-1251537979), StringTable.Lookup(-1251537992), StringTable.Lookup(-1251538018), StringTable.Lookup(-1251538052),
            StringTable.Lookup(-1251538094), StringTable.Lookup(-1251538127), StringTable.Lookup(-1251538156), StringTable.Lookup(-1251538165),
            StringTable.Lookup(-1251538194), StringTable.Lookup(-1251538227), StringTable.Lookup(-1251538272), StringTable.Lookup(-1251538297),
            StringTable.Lookup(-1251538310), StringTable.Lookup(-1251538350), StringTable.Lookup(-1251538378), StringTable.Lookup(-1251538392),
            StringTable.Lookup(-1251538419), StringTable.Lookup(-1251538458), StringTable.Lookup(-1251538469), StringTable.Lookup(-1251538499),
            StringTable.Lookup(-1251538537), StringTable.Lookup(-1251538551), StringTable.Lookup(-1251538589), StringTable.Lookup(-1251538619),
            StringTable.Lookup(-1251538625), StringTable.Lookup(-1251538671), StringTable.Lookup(-1251538677), StringTable.Lookup(-1251538719),
            StringTable.Lookup(-1251538747), StringTable.Lookup(-1251511089), StringTable.Lookup(-1251538762), StringTable.Lookup(-1251538781),
            StringTable.Lookup(-1251538786), StringTable.Lookup(-1251538832), StringTable.Lookup(-1251538835), StringTable.Lookup(-1251538849),
            StringTable.Lookup(-1251538889), StringTable.Lookup(-1251538911), StringTable.Lookup(-1251538913), StringTable.Lookup(-1251538933),
            StringTable.Lookup(-1251536922), StringTable.Lookup(-1251536931), StringTable.Lookup(-1251536952), StringTable.Lookup(-1251536988),
            StringTable.Lookup(-1251537008), StringTable.Lookup(-1251537012), StringTable.Lookup(-1251537032), StringTable.Lookup(-1251537068),
            StringTable.Lookup(-1251537088), StringTable.Lookup(-1251537092), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609),
            StringTable.Lookup(-1251477630), StringTable.Lookup(-1251537112), StringTable.Lookup(-1251519235), StringTable.Lookup(-1251537127),
            StringTable.Lookup(-1251537144), StringTable.Lookup(-1251537158), StringTable.Lookup(-1251537196), StringTable.Lookup(-1251537210),
            StringTable.Lookup(-1251537231), StringTable.Lookup(-1251537248), StringTable.Lookup(-1251537261), StringTable.Lookup(-1251537278),
            StringTable.Lookup(-1251537283), StringTable.Lookup(-1251537300), StringTable.Lookup(-1251537313), StringTable.Lookup(-1251537330),
            StringTable.Lookup(-1251537352), StringTable.Lookup(-1251491708), StringTable.Lookup(-1251537368), StringTable.Lookup(-1251537402),
            StringTable.Lookup(-1251482923), StringTable.Lookup(-1251521597), StringTable.Lookup(-1251537413), StringTable.Lookup(-1251537451),
            StringTable.Lookup(-1251537469), StringTable.Lookup(-1251537485), StringTable.Lookup(-1251537515), StringTable.Lookup(-1251537529)}),
        New ExportTarget(StringTable.Lookup(-1251509748), String.Empty, New List(Of String) From {
            StringTable.Lookup(-1251537537), StringTable.Lookup(-1251537557), StringTable.Lookup(-1251477171), StringTable.Lookup(-1251477194),
            StringTable.Lookup(-1251537574), StringTable.Lookup(-1251512126), StringTable.Lookup(-1251537604), StringTable.Lookup(-1251508391),
            StringTable.Lookup(-1251515889), StringTable.Lookup(-1251515905), StringTable.Lookup(-1251537617), StringTable.Lookup(-1251537636),
            StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630), StringTable.Lookup(-1251523796),
            StringTable.Lookup(-1251537651), StringTable.Lookup(-1251537330), StringTable.Lookup(-1251537678), StringTable.Lookup(-1251491708),
            StringTable.Lookup(-1251512465)}),
        New ExportTarget(StringTable.Lookup(-1251513293), StringTable.Lookup(-1251491276), New List(Of String) From {
            StringTable.Lookup(-1251537688), StringTable.Lookup(-1251477171), StringTable.Lookup(-1251509860), StringTable.Lookup(-1251477194),
            StringTable.Lookup(-1251529141), StringTable.Lookup(-1251508275), StringTable.Lookup(-1251515540), StringTable.Lookup(-1251515553),
            StringTable.Lookup(-1251515570), StringTable.Lookup(-1251477572), StringTable.Lookup(-1251477609), StringTable.Lookup(-1251477630),
            StringTable.Lookup(-1251523796), StringTable.Lookup(-1251513332), StringTable.Lookup(-1251513325), StringTable.Lookup(-1251512465),
            StringTable.Lookup(-1251491276), StringTable.Lookup(-1251508678)})
    }

    ''' <summary>
    ''' Runs one full export: open the session, write files for every switched-on target, close the
    ''' session. Failures inside the target loop are shown in a message box and logged rather than
    ''' thrown, so the method returns normally and the caller cannot tell whether any file was
    ''' written. The first such failure stops the whole run, and targets later in Tables are not
    ''' processed. The only handled failure outside the loop is a recoverable error while opening
    ''' the session.
    ''' </summary>
    Friend Sub ExportAll()
        ' The wait cursor stays up for the whole run. The early return after a failed open and the
        ' normal end of the method both set the arrow back.
        Cursor.Current = Cursors.WaitCursor

        Try
            ' The session has to be open before the loop, because GetObjectList fetches each
            ' target's collection from the session's accounts object. AccountFilter.All is passed
            ' so the session is opened without an account filter. The remaining flags and zero
            ' values are handed to the session as they are.
            SageAccountsSession.OpenSession(AccountFilter.All, False, 0, 0, False, False)
        Catch ex As AdvantageCommonCode.RecoverableException
            ' Only a recoverable error from opening is caught. The cursor is restored and the
            ' method leaves before any folder or file is touched. CloseSession is not called on
            ' this path. Any other exception type from OpenSession is not caught here and
            ' propagates to the caller.
            Cursor.Current = Cursors.Arrow
            Return
        End Try

        ' This outer Try exists for its Finally. It makes the session close both after a
        ' successful loop and after the inner Catch has reported a failure.
        Try
            ' This inner Try wraps the whole target loop, so one exception anywhere ends the rest
            ' of the run, not just the current target or record. Examples are a collection that
            ' cannot be fetched, a folder that cannot be created, or a file that cannot be
            ' written.
            Try
                For Each target As ExportTarget In Tables
                    ' ContainsKey is tested first so that a Parent with no switch is skipped
                    ' instead of making the indexer throw KeyNotFoundException. AndAlso
                    ' short-circuits, so the indexer is read only for keys that exist. A target
                    ' whose Parent maps to True is exported. One that maps to False, or is
                    ' missing, gets no folder and no files.
                    If _showWindows.ContainsKey(target.Parent) AndAlso _showWindows(target.Parent) Then
                        ' The folder path is the configured base path from the settings store,
                        ' then a fixed looked-up string, then the Parent text, joined as plain
                        ' strings with no path normalisation. The Parent text becomes part of the
                        ' path passed to CreateDirectory. Characters that are not valid in a path
                        ' therefore make the directory or file calls throw, which ends the run
                        ' through the Catch below.
                        Dim baseDir As String = AdvantageCommonCode.Settings.getValue(StringTable.Lookup(-1251481513)) + StringTable.Lookup(-1251537697) + target.Parent

                        ' CreateDirectory also creates any missing parent folders, so a base path
                        ' that does not yet exist still works. If the folder already exists, this
                        ' test just skips the call.
                        If Not Directory.Exists(baseDir) Then
                            Directory.CreateDirectory(baseDir)
                        End If

                        ' All records for the target are read before any file is written. If
                        ' reading the collection fails, the folder may already have been created
                        ' but no new files are written for this target. Records that GetTab could
                        ' not read are already missing from this list, so no file is produced for
                        ' them.
                        Dim records As List(Of ExportRecord) = GetObjectList(target)

                        For Each record As ExportRecord In records
                            ' TabIndex is always set on a returned record. SpreadsheetName is
                            ' Nothing whenever the target's Window is empty, because GetTab then
                            ' never assigns it.
                            Dim tabIndex As Integer = record.TabIndex
                            Dim tabName As String = record.SpreadsheetName

                            ' The file path starts with the folder, a fixed looked-up string and
                            ' the decimal index. For index 12 this gives the folder, that string
                            ' and then 12. Two records in one target with the same index and the
                            ' same spreadsheet name map to the same path, so the later record's
                            ' file replaces the earlier one during the delete step below.
                            Dim filePath As String = baseDir & StringTable.Lookup(-1251483547) & CStr(tabIndex)

                            ' VB string comparison treats Nothing as equal to String.Empty. A
                            ' record without a spreadsheet name, whose SpreadsheetName is Nothing,
                            ' therefore skips this branch instead of failing, and its file name
                            ' carries only the index.
                            If tabName <> String.Empty Then
                                ' A non-empty name is appended after a fixed joining string. Index
                                ' 12 with name N gives the prefix, 12, the joining string and N.
                                ' The name is inserted as read from the data, so characters that
                                ' are not allowed in file names make the FileStream constructor
                                ' throw and stop the run.
                                filePath = filePath + StringTable.Lookup(-1251537714) + tabName
                            End If

                            ' The fixed suffix is appended last in both cases, after the optional
                            ' name.
                            filePath += StringTable.Lookup(-1251504894)

                            ' A file left by an earlier run at this path is removed first, because
                            ' FileMode.CreateNew below throws IOException when the file exists.
                            ' Without this step every rerun would stop at the first record of the
                            ' first enabled target.
                            If File.Exists(filePath) Then
                                File.Delete(filePath)
                            End If

                            ' CreateNew is used rather than Create. If a file is found at this
                            ' path right after the delete, the constructor throws instead of
                            ' truncating it, and the run ends through the Catch. The stream is
                            ' opened before the inner Try, so a failure here leaves nothing to
                            ' close.
                            Dim fileStream As FileStream = New FileStream(filePath, FileMode.CreateNew)
                            ' Declared outside the Try, as Nothing, so the Finally can tell
                            ' whether the writer was ever constructed.
                            Dim streamWriter As StreamWriter = Nothing

                            Try
                                ' The writer is built inside the Try so that if its constructor
                                ' throws, the Finally still closes the stream that is already
                                ' open. A StreamWriter over a Stream writes UTF-8 without a byte
                                ' order mark by default.
                                streamWriter = New StreamWriter(fileStream)

                                ' One pair is written for each entry GetTab stored. A record whose
                                ' listed fields all failed to read has no pairs, so its file is
                                ' created but left empty.
                                For Each objName As KeyValuePair(Of String, String) In record.ObjectNames
                                    ' Each pair is written as the key, a fixed separator string,
                                    ' the value and a fixed terminator string, one after another
                                    ' with nothing in between. Keys and values are written as
                                    ' read, with no escaping.
                                    streamWriter.Write(objName.Key + StringTable.Lookup(-1251537738) + objName.Value + StringTable.Lookup(-1251537730))
                                Next
                            Finally
                                ' Closing the writer flushes its buffer into the stream and also
                                ' closes that stream. The Nothing check covers the case where the
                                ' StreamWriter constructor threw and no writer exists.
                                If streamWriter IsNot Nothing Then streamWriter.Close()
                                ' After the writer has closed it, closing the FileStream again has
                                ' no effect. When the writer was never created, this is the only
                                ' close. Either way the file handle is released before the next
                                ' record opens its own file.
                                fileStream.Close()
                            End Try

                            ' Both locals are cleared after the Finally. The next record opens a
                            ' new stream and writer for its own path.
                            streamWriter = Nothing
                            fileStream = Nothing
                        Next
                    End If
                Next
            Catch ex As Exception
                ' The cursor goes back to the arrow before the dialog, so the message box is not
                ' shown under a wait cursor.
                Cursor.Current = Cursors.Arrow

                ' The user sees a fixed prefix followed by the exception text. The message names
                ' no target, except when the failure is the ActionFailedException from
                ' GetObjectList, whose message includes the target's Parent.
                MessageBox.Show(StringTable.Lookup(-1251537754) + ex.Message, StringTable.Lookup(-1251537772), MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' The same text goes to the error log at ERROR level. Only ex.Message is passed,
                ' so the exception type and stack are not part of the log entry.
                Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            End Try
        Finally
            ' This runs on every way out of the two Try blocks after the session was opened: a
            ' completed loop, a caught failure, or an exception from the Catch itself. The session
            ' is therefore closed before the method returns or propagates.
            SageAccountsSession.CloseSession(False, True, False)
        End Try

        ' Reached after normal completion and after a reported failure. On the failure path the
        ' Catch already set the arrow, so setting it again here changes nothing.
        Cursor.Current = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Collects one ExportRecord for each position in the target's collection. It fetches the
    ''' collection by Parent from the accounts object and makes one setup call on it. It then reads
    ''' the current position, and keeps reading while a Boolean property on the collection returns
    ''' True. A record whose read throws is dropped silently, so the list can be shorter than the
    ''' collection or even empty. Only failing to fetch the collection is turned into
    ''' ActionFailedException. Errors from the setup call or the loop condition propagate unchanged.
    ''' </summary>
    Private Function GetObjectList(target As ExportTarget) As List(Of ExportRecord)
        Dim tabs As New List(Of ExportRecord)
        ' Set to Nothing so it is definitely assigned before the Try. The Catch always throws, so
        ' the code after the Try runs only with the value the property get returned.
        Dim objects As Object = Nothing

        Try
            ' Late-bound property get on the session's accounts object, with the target's Parent
            ' as its argument. The property name comes from StringTable, so a wrong name or an
            ' unknown Parent shows up only at run time, as the exception handled just below.
            objects = CallByName(SageAccountsSession.GetAccountsObject(False, False), StringTable.Lookup(-1251537768), CallType.Get, target.Parent)
        Catch ex As Exception
            ' The original message is logged here because the exception thrown next carries only
            ' fixed text around the Parent, not the original details.
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)

            ' This replacement exception reaches ExportAll's Catch, which shows its message and
            ' stops the whole run, not just this target.
            Throw New ActionFailedException(StringTable.Lookup(-1251488499) + target.Parent + StringTable.Lookup(-1251481103))
        End Try

        ' A no-argument late-bound method call, made once before the first read. Its return value
        ' is ignored. Any exception it raises is not caught here, so it ends the run through
        ' ExportAll's Catch.
        CallByName(objects, StringTable.Lookup(-1251537779), CallType.Method)

        Try
            ' The first position is read before the loop condition is checked, so the loop acts as
            ' a do-while and the position current after the setup call always gets one read
            ' attempt. If that read throws, the empty Catch swallows it and no record is added for
            ' that position.
            tabs.Add(GetTab(objects, target))
        Catch ex As Exception
        End Try

        ' The condition is a late-bound property get converted with CBool. The body calls nothing
        ' on objects except GetTab's reads, so the loop ends only when this property returns
        ' False. Each evaluation of it must therefore move the collection on. A value that cannot
        ' be converted to Boolean makes CBool throw, which ends the run through ExportAll's Catch.
        While CBool(CallByName(objects, StringTable.Lookup(-1251537795), CallType.Get))
            Try
                ' Same swallow as for the first read. A position that cannot be read is skipped
                ' and the condition is tested again, so one bad record does not stop the remaining
                ' records of this target.
                tabs.Add(GetTab(objects, target))
            Catch ex As Exception
            End Try
        End While

        ' Records come back in the order the collection yielded them, without those whose read
        ' failed.
        Return tabs
    End Function

    ''' <summary>
    ''' Builds one ExportRecord from the collection's current position: the index, the optional
    ''' spreadsheet name from the target's Window field, and the value of each listed field. A
    ''' failure to read the index, the fields object or the Window field leaves GetTab as an
    ''' exception, so GetObjectList drops the whole record. A failure on one listed field only
    ''' leaves that field out of ObjectNames.
    ''' </summary>
    Private Function GetTab(objects As Object, target As ExportTarget) As ExportRecord
        ' The ExportRecord constructor creates an empty ObjectNames, so the Add calls below need
        ' no null check.
        Dim element As New ExportRecord

        ' Read before the fields object is fetched, so a failure here leaves nothing to release.
        ' CInt converts the late-bound value, rounds a fractional number half to even (2.5 becomes
        ' 2, 3.5 becomes 4), and throws when the value cannot be converted.
        element.TabIndex = CInt(CallByName(objects, StringTable.Lookup(-1251476483), CallType.Get))

        ' The fields object is fetched once and used for the Window lookup and every listed field.
        ' Its release is tied to the Try that starts right after it, so a failure in this get
        ' itself leaves nothing to release.
        Dim fields As Object = CallByName(objects, StringTable.Lookup(-1251482656), CallType.Get)
        ' The Finally of this Try releases fields however GetTab ends, including when the Window
        ' read throws and the exception leaves the method.
        Try

        ' Nothing is read when Window is String.Empty. SpreadsheetName then stays Nothing, which
        ' ExportAll treats like an empty name, so the file name has no name part.
        If target.Window <> String.Empty Then
            ' An indexed late-bound property get on the fields object, using the Window text as
            ' the index. The same property name is used below for each listed field, so the Window
            ' field is fetched the same way as any other field.
            Dim sheetField As Object = CallByName(fields, StringTable.Lookup(-1251482665), CallType.Get, target.Window)
            ' Makes sure this field object is released even when reading its value throws.
            Try

            ' CStr of the late-bound value. An exception here is not caught inside GetTab. It
            ' leaves after both Finally blocks have released their objects, and GetObjectList then
            ' drops the whole record.
            element.SpreadsheetName = CStr(CallByName(sheetField, StringTable.Lookup(-1251491397), CallType.Get))

            Finally
                ' Released as soon as its value has been read, before the per-field loop fetches
                ' more objects from fields.
                CommonUtilities.ReleaseComObject(sheetField)
            End Try
        End If

        ' Fields are read in list order. Because ObjectNames is a Dictionary, a name listed twice
        ' can be stored only once: the second Add throws ArgumentException, the empty Catch
        ' swallows it, and the first value is kept. The target whose Parent is looked up with
        ' -1251509732 lists the name from -1251517237 twice, so its files hold that pair once.
        For Each objName As String In target.Spreadsheets
            ' Reset to Nothing on each pass, so the Finally releases only a field object fetched
            ' in this pass and never one left over from the previous name.
            Dim field As Object = Nothing
            Try
                ' If the field cannot be fetched, field stays Nothing, the Catch swallows the
                ' error, and the name is simply absent from this record's file.
                field = CallByName(fields, StringTable.Lookup(-1251482665), CallType.Get, objName)

                ' The value is read and added in one expression. If the read or CStr throws,
                ' nothing is added, so a stored name always has the value read for it in this
                ' pass.
                element.ObjectNames.Add(objName, CStr(CallByName(field, StringTable.Lookup(-1251491397), CallType.Get)))
            Catch ex As Exception
            Finally
                ' Runs after success, after a swallowed error and after a duplicate key. Each
                ' field object fetched in this pass is therefore passed to ReleaseComObject once,
                ' before the next name is fetched.
                If field IsNot Nothing Then CommonUtilities.ReleaseComObject(field)
            End Try
        Next

        Finally
            ' Releases the fields object on every path out of GetTab, after the Window field and
            ' each listed field object have already been released.
            CommonUtilities.ReleaseComObject(fields)
        End Try

        ' Returned even when every listed field failed. Such a record still makes ExportAll create
        ' a file, with nothing written inside.
        Return element
    End Function

    ''' <summary>
    ''' Data for one output file. TabIndex and SpreadsheetName make up the file name, and
    ''' ObjectNames holds the name/value pairs written into it. Instances are created by GetTab and
    ''' read by ExportAll.
    ''' </summary>
    Friend NotInheritable Class ExportRecord
        ''' <summary>
        ''' Becomes the numeric part of the file name. Two records with the same index and the same
        ''' SpreadsheetName in one target share a path, so the later one overwrites the earlier
        ''' file.
        ''' </summary>
        Public Property TabIndex As Integer
        ''' <summary>
        ''' Nothing unless the target has a Window. When set, it is appended to the file name as
        ''' read, with no cleanup of its characters.
        ''' </summary>
        Public Property SpreadsheetName As String
        ''' <summary>
        ''' Keys are field names from the target's Spreadsheets list, and values are their text. A
        ''' Dictionary rejects repeated keys, and GetTab's handling of repeated names follows from
        ''' that: the first value read is the one kept.
        ''' </summary>
        Public Property ObjectNames As Dictionary(Of String, String)
        Public Property Tag As Object

        ''' <summary>
        ''' Makes every record start with an empty ObjectNames instead of Nothing, and sets Tag to
        ''' Nothing explicitly.
        ''' </summary>
        Public Sub New()
            Tag = Nothing
            ' Each record gets its own dictionary. Sharing one between records would mix the pairs
            ' of different files.
            ObjectNames = New Dictionary(Of String, String)
        End Sub
    End Class

    ''' <summary>
    ''' Describes one collection to export. Instances are created in the Tables initializer and only
    ''' read by the export code in this module.
    ''' </summary>
    Friend NotInheritable Class ExportTarget
        ''' <summary>
        ''' Used in three places, which must all agree for the target to produce files: the key in
        ''' _showWindows, the argument when fetching the collection, and the last segment of the
        ''' output folder path.
        ''' </summary>
        Public Property Parent As String
        ''' <summary>
        ''' The field whose value names each record's file. String.Empty means the file name has
        ''' only the index.
        ''' </summary>
        Public Property Window As String
        ''' <summary>
        ''' Field names read for each record, in order. Repeats are allowed, and the first value
        ''' read for a repeated name is the one kept.
        ''' </summary>
        Public Property Spreadsheets As List(Of String)

        ''' <summary>
        ''' Stores the arguments as given. The spreadsheets List reference is assigned, not copied,
        ''' so any later change to that list object also changes the fields this target reads.
        ''' </summary>
        Friend Sub New(ByVal parent As String, ByVal window As String, ByVal spreadsheets As List(Of String))
            Me.Parent = parent
            Me.Window = window
            Me.Spreadsheets = spreadsheets
        End Sub

        ''' <summary>
        ''' Returns Parent, so a target shows up as its collection name wherever it is converted to
        ''' text, for example in a list control or the debugger.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Parent
        End Function
    End Class

End Module
