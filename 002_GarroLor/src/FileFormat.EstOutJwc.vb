Imports SCLib4
Imports System.Xml.Serialization
Partial Public Class FileFormat


    Partial Public Class EstOutJwcxStructure

        ''' <summary>
        ''' Field initializers run before the constructor body, so these defaults are already set
        ''' when the table is built. The constructor neither reads nor changes them.
        ''' </summary>
        Public PARAM1 As Double = 1.1
        ''' <summary>
        ''' PARAM1 to PARAM6 are instance fields, not Shared, so each new object gets its own copy
        ''' of these defaults. Changing one instance's value leaves other instances alone, and it
        ''' leaves this instance's Layer table alone too.
        ''' </summary>
        Public PARAM2 As Double = 0.9
        ''' <summary>
        ''' PARAM3 starts at the same 0.9 as PARAM2, but the two are separate fields. Assigning one
        ''' does not change the other, so after callers set them the two values can differ.
        ''' </summary>
        Public PARAM3 As Double = 0.9
        ''' <summary>
        ''' These integer defaults sit beside the three Double values above. Nothing in this class
        ''' reads them.
        ''' </summary>
        Public PARAM4 As Integer = 1
        ''' <summary>
        ''' PARAM5 starts at the same value as PARAM4, which is 1. As Integer fields they hold whole
        ''' numbers only. Under Option Strict Off, assigning a Double such as 1.6 rounds it to 2.
        ''' Under Option Strict On, the implicit narrowing is rejected at compile time.
        ''' </summary>
        Public PARAM5 As Integer = 1
        ''' <summary>
        ''' PARAM6 is the only one of the six fields whose default is zero. Code that multiplies or
        ''' divides by it sees 0 unless a caller assigns another value first.
        ''' </summary>
        Public PARAM6 As Integer = 0

        ''' <summary>
        ''' The constructor fills this with entries at indices 1 to 165 and leaves Nothing at index
        ''' 0. It is a public field that callers can reassign or resize, so that layout is only
        ''' certain right after New returns.
        ''' </summary>
        Public Layer() As EstOutJwcLayerxStructure

        ''' <summary>
        ''' Builds the default table. Every new instance creates 165 entry objects and calls into
        ''' Queries.SqlQueryText three times per row, 495 calls in all. An exception from any of
        ''' these calls ends construction, and no instance is returned.
        ''' </summary>
        Public Sub New()

            ' The counter is raised before each store, so the first entry lands at index 1 and
            ' index 0 is never assigned. After construction Layer(0) is Nothing, and code that
            ' reads the table should start at 1, not 0.
            Dim layerno As Integer = 0
            ' An upper bound of 300 gives 301 slots, numbered 0 to 300. With slot 0 skipped, that
            ' leaves room for 300 entries. The table fills 165 of them, leaving 135 spare. A 301st
            ' entry would write to Layer(301) and throw IndexOutOfRangeException before the trim
            ' at the end is reached.
            ReDim Layer(300)

            ' Each row's index comes from its position in this sequence, not from a literal.
            ' Inserting or removing a row shifts every row below it by one. Any layer that is
            ' looked up by index must therefore keep its place. Adding rows at the end, before the
            ' trim, leaves existing indices unchanged.
            layerno += 1
            ' The arguments are, in order, the layer name, the first group, the second group and
            ' the two numeric codes. The first seven rows use JwcGroup01 for both groups, with
            ' codes 0, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer001(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            ' Each increment must be followed by exactly one store. An extra increment leaves a
            ' Nothing slot inside the range that the final trim keeps. A missing increment makes
            ' the next row overwrite the entry just stored, and the table ends one row short.
            layerno += 1
            ' Each row's name method carries the same three-digit number as the slot it fills. For
            ' example, Layer(2) is built from JwcLayer002 and Layer(165) from JwcLayer165. Keeping
            ' that match when rows are inserted makes a misplaced row easy to spot.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer002(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' Visual Basic evaluates arguments left to right, so the name method runs before the
            ' two group methods and the constructor runs last. If the name call throws, the group
            ' calls for that row are never made.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer003(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer004(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer005(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer006(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' This row closes the opening JwcGroup01 run. JwcGroup01 comes back as the first group
            ' only at rows 079 and 080, with the same second group and codes as here.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer007(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' JwcGroup02 becomes the first group here. Every row that pairs JwcGroup02 first with
            ' JwcGroup01 second uses codes 0, 3. That covers this row and rows 009, 012 to 017,
            ' 019, 020, 101, 102, 104 to 108, 134, 135, 137 and 138.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer008(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer009(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' Row 010 is the only row with JwcGroup03 first and JwcGroup01 second. The other
            ' JwcGroup03-first rows pair it with JwcGroup05, 03, 04, 07 or 08 and use 1, 3, or 4,
            ' 3, or 2, 3. Its 0, 3 therefore cannot be copied from them.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer010(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' The two codes are written out per row and are not derived from the groups. Most rows
            ' whose first group is JwcGroup04 use 3, 2 like this one. Rows 064, 071, 090, 128 and
            ' 139 have the same first group but use 2, 3. When editing, copy the codes for each
            ' row rather than from a neighbour in the same group.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer011(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup01(), 3, 2)
            layerno += 1
            ' Rows 012 to 017 repeat the groups and codes of rows 008 and 009 and differ only in
            ' the name. A change meant for the whole run has to be made on each of the six lines.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer012(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer013(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer014(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer015(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer016(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer017(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' Rows 018 and 136 pair JwcGroup05 as the second group with codes 0, 3. The other
            ' JwcGroup05 rows use 1, 3 or 3, 2, so the second group alone does not fix the codes
            ' either.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer018(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 0, 3)
            layerno += 1
            ' Rows 019 and 020 return to JwcGroup01 as the second group after the single
            ' JwcGroup05 row 018. They stay at slots 19 and 20 only while row 018 keeps its place.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer019(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer020(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' Codes 1, 3 first appear here and occur in only two settings. The first is JwcGroup05
            ' second with any first group other than JwcGroup04, apart from rows 018 and 136. The
            ' second is JwcGroup06 first with JwcGroup01 second.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer021(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            ' Every row that pairs JwcGroup04 first with JwcGroup05 second uses 3, 2: this row and
            ' rows 028, 037, 084, 086 and 109. Among the surrounding 1, 3 rows, the first group is
            ' what sets these codes apart.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer022(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup05(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer023(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            ' Rows 023 to 026 form a run of four identical JwcGroup02, JwcGroup05 rows with 1, 3.
            ' The same arguments recur at 030 to 034, 039 to 043 and 110 to 114.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer024(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer025(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer026(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            ' Row 027 matches rows 021 and 036 in both groups and codes. All three rows with
            ' JwcGroup03 first and JwcGroup05 second use 1, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer027(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer028(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup05(), 3, 2)
            layerno += 1
            ' This is the first row pairing JwcGroup06 with JwcGroup01. Each such row uses 1, 3:
            ' this one and rows 035, 044, 115, 116, 140 and 141. By contrast, every JwcGroup06 row
            ' with JwcGroup02 second uses 0, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer029(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup01(), 1, 3)
            layerno += 1
            ' Rows 030 to 034 are the first of three runs of five JwcGroup02, JwcGroup05 rows with
            ' 1, 3. The other two runs are at 039 to 043 and 110 to 114, and the rows in each run
            ' differ only in the name.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer030(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer031(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer032(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer033(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer034(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer035(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup01(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer036(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer037(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup05(), 3, 2)
            layerno += 1
            ' Row 038 is the only row pairing JwcGroup06 with JwcGroup05. Its 1, 3 agrees both
            ' with the JwcGroup05 rows and with the JwcGroup06, JwcGroup01 rows, so this row alone
            ' does not show which group the codes follow.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer038(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer039(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer040(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer041(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer042(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer043(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            ' Row 044 ends the stretch from 021 in which every row uses 1, 3 except the three
            ' JwcGroup04 rows. The next row switches to JwcGroup03 as the second group and codes
            ' 4, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer044(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup01(), 1, 3)
            layerno += 1
            ' From this row through 053, the second group is JwcGroup03 and the first code is 4.
            ' The exception is row 046, which has JwcGroup04 first and keeps 3, 2, as do rows 087
            ' and 120 later.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer045(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer046(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup03(), 3, 2)
            layerno += 1
            ' For every JwcGroup06 row, the codes follow from the second group alone. JwcGroup01
            ' or 05 gives 1, 3; JwcGroup02 gives 0, 3; JwcGroup03 or 04 gives 4, 3; and JwcGroup07
            ' gives 2, 2. This row and rows 127, 153 and 154 are the JwcGroup03 cases.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer047(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            ' Rows 048 to 053 and 121 to 126 are the two runs of six JwcGroup02, JwcGroup03 rows,
            ' all with 4, 3. Codes 4, 3 appear only on rows whose second group is JwcGroup03 or
            ' JwcGroup04.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer048(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer049(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer050(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer051(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer052(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer053(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            ' Row 054 begins the rows with JwcGroup04 as the second group. With that second group,
            ' codes are 4, 3 at 054 and 056 to 062; 2, 3 at 063, 064, 073, 118 and 139; and 3, 2
            ' at 055 and 088.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer054(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            ' Row 055 pairs JwcGroup04 with itself and uses 3, 2, as row 088 does. Rows 064 and
            ' 139 have the very same two groups but use 2, 3, so nothing in this table derives the
            ' codes from the groups.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer055(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup04(), 3, 2)
            layerno += 1
            ' Row 056 is the only row pairing JwcGroup06 with JwcGroup04. Its 4, 3 matches the
            ' JwcGroup02, JwcGroup04 rows that follow it.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer056(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            ' Rows 057 to 062 are six JwcGroup02, JwcGroup04 rows with 4, 3 that differ only in
            ' the name. Rows 063 and 064, which follow, keep JwcGroup04 second but drop to 2, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer057(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer058(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer059(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer060(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer061(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer062(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup04(), 4, 3)
            layerno += 1
            ' In rows 063 to 071 every row uses 2, 3 except row 066. That row has JwcGroup04 first
            ' and JwcGroup07 second and uses 3, 2.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer063(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup04(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer064(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup04(), 2, 3)
            layerno += 1
            ' This is the first row with JwcGroup07 as the second group. Such rows use 3, 2 when
            ' JwcGroup04 is first (066, 081, 082, 089, 129), 2, 2 when JwcGroup06 is first (072,
            ' 117), and 2, 3 in all other cases.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer065(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer066(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup07(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer067(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer068(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer069(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            ' Row 070 is the only row that uses JwcGroup08 in either position. It is therefore the
            ' only slot whose construction calls JwcGroup08 at all.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer070(), Queries.SqlQueryText.JwcGroup03(), Queries.SqlQueryText.JwcGroup08(), 2, 3)
            layerno += 1
            ' JwcGroup04 with JwcGroup02 occurs here and at rows 090 and 128, always with 2, 3. By
            ' contrast, JwcGroup06 with JwcGroup02 always has 0, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer071(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup02(), 2, 3)
            layerno += 1
            ' Rows 072 and 117 are the only ones with codes 2, 2. Both use JwcGroup06 first and
            ' JwcGroup07 second.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer072(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup07(), 2, 2)
            layerno += 1
            ' JwcGroup11 appears as the first group only in rows 073, 093 to 100 and 118, and all
            ' of them use codes 2, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer073(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup04(), 2, 3)
            layerno += 1
            ' Rows 074 to 076 are the first JwcGroup06, JwcGroup02 rows. The same pairing with 0,
            ' 3 returns at 091 and 092 and fills rows 142 to 165, apart from 153 and 154.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer074(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer075(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer076(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            ' Only rows 077, 078, 085 and 119 have JwcGroup09 as the second group. Rows 078, 085
            ' and 119 pair it with JwcGroup10 first and codes 3, 2.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer077(), Queries.SqlQueryText.JwcGroup09(), Queries.SqlQueryText.JwcGroup09(), 2, 3)
            layerno += 1
            ' JwcGroup10 appears only in rows 078, 085 and 119, always as the first group and
            ' always beside JwcGroup09. Row 077 is the only row with JwcGroup09 first.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer078(), Queries.SqlQueryText.JwcGroup10(), Queries.SqlQueryText.JwcGroup09(), 3, 2)
            layerno += 1
            ' Rows 079 and 080 repeat the groups and codes of rows 001 to 007 exactly. Any search
            ' that matches on groups and codes alone cannot tell these nine apart; only the name
            ' and the index differ.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer079(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer080(), Queries.SqlQueryText.JwcGroup01(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' Rows 081 to 089 are nine consecutive rows that all use 3, 2. Eight start with
            ' JwcGroup04, and row 085 starts with JwcGroup10.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer081(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup07(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer082(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup07(), 3, 2)
            layerno += 1
            ' JwcGroup04 with JwcGroup01 occurs here and at rows 011 and 103, each time with 3, 2.
            ' Every JwcGroup02, JwcGroup01 row uses 0, 3 instead.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer083(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup01(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer084(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup05(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer085(), Queries.SqlQueryText.JwcGroup10(), Queries.SqlQueryText.JwcGroup09(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer086(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup05(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer087(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup03(), 3, 2)
            layerno += 1
            ' Row 088 has the same groups and codes as row 055. Rows 064 and 139 have the same
            ' groups but the reverse codes.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer088(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup04(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer089(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup07(), 3, 2)
            layerno += 1
            ' Row 090 starts with JwcGroup04 yet breaks the 3, 2 run above it. Its 2, 3 matches
            ' the other JwcGroup04, JwcGroup02 rows, 071 and 128.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer090(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup02(), 2, 3)
            layerno += 1
            ' Rows 091 and 092 repeat the JwcGroup06, JwcGroup02 pairing and 0, 3 of rows 074 to
            ' 076.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer091(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer092(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            ' Rows 093 to 100 are eight rows whose arguments are identical apart from the name.
            ' Only the runs at 142 to 152 and 155 to 165 are longer.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer093(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer094(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer095(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer096(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer097(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer098(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer099(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer100(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            ' Rows 101 and 102 and rows 104 to 108 use the same arguments as rows 008 and 009. Row
            ' 103, between them, switches to JwcGroup04 first and codes 3, 2.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer101(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer102(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer103(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup01(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer104(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer105(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer106(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer107(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer108(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' Row 109 is the last JwcGroup04, JwcGroup05 row. Like the others with that pairing,
            ' it uses 3, 2, while the five rows after it keep JwcGroup05 second but use 1, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer109(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup05(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer110(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer111(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer112(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer113(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer114(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 1, 3)
            layerno += 1
            ' Rows 115 and 116 are JwcGroup06, JwcGroup01 rows with 1, 3, matching rows 029, 035,
            ' 044, 140 and 141.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer115(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup01(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer116(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup01(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer117(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup07(), 2, 2)
            layerno += 1
            ' Row 118 repeats the groups and codes of row 073.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer118(), Queries.SqlQueryText.JwcGroup11(), Queries.SqlQueryText.JwcGroup04(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer119(), Queries.SqlQueryText.JwcGroup10(), Queries.SqlQueryText.JwcGroup09(), 3, 2)
            layerno += 1
            ' JwcGroup04 with JwcGroup03 appears only at rows 046, 087 and 120, each with 3, 2.
            ' Every other row with JwcGroup03 second uses 4, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer120(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup03(), 3, 2)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer121(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer122(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer123(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer124(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer125(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer126(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer127(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            ' Row 128 is the last JwcGroup04, JwcGroup02 row and keeps the 2, 3 of rows 071 and
            ' 090.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer128(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup02(), 2, 3)
            layerno += 1
            ' Row 129 pairs JwcGroup04 with JwcGroup07 and uses 3, 2, like rows 066, 081, 082 and
            ' 089.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer129(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup07(), 3, 2)
            layerno += 1
            ' Rows 130 to 133 repeat the JwcGroup02, JwcGroup07 pairing and 2, 3 of rows 067 to
            ' 069.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer130(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer131(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer132(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer133(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup07(), 2, 3)
            layerno += 1
            ' Rows 134 to 138 all use JwcGroup02 first and 0, 3. Only row 136 has JwcGroup05
            ' second; the others have JwcGroup01.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer134(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer135(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer136(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup05(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer137(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer138(), Queries.SqlQueryText.JwcGroup02(), Queries.SqlQueryText.JwcGroup01(), 0, 3)
            layerno += 1
            ' Row 139 is the second JwcGroup04, JwcGroup04 row with 2, 3, matching row 064 rather
            ' than rows 055 and 088.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer139(), Queries.SqlQueryText.JwcGroup04(), Queries.SqlQueryText.JwcGroup04(), 2, 3)
            layerno += 1
            ' Rows 140 and 141 are the last JwcGroup06, JwcGroup01 rows, both with 1, 3. From the
            ' next row on, every row starts with JwcGroup06.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer140(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup01(), 1, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer141(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup01(), 1, 3)
            layerno += 1
            ' Rows 142 to 152 and 155 to 165 all use JwcGroup06, JwcGroup02 and codes 0, 3. The
            ' two rows between them, 153 and 154, use JwcGroup03 second with codes 4, 3.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer142(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer143(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer144(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer145(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer146(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer147(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer148(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer149(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer150(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer151(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer152(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer153(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer154(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup03(), 4, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer155(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer156(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer157(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer158(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer159(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer160(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer161(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer162(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer163(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            layerno += 1
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer164(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)
            ' If a row is removed, the final value of layerno drops by one and the trim below
            ' shrinks the array with it. Because of this, the upper bound always equals the number
            ' of rows stored, provided each increment is followed by one store.
            layerno += 1
            ' This is the last row. layerno is 165 here and becomes the new upper bound below, so
            ' any added row must come before the trim.
            Layer(layerno) = New EstOutJwcLayerxStructure(Queries.SqlQueryText.JwcLayer165(), Queries.SqlQueryText.JwcGroup06(), Queries.SqlQueryText.JwcGroup02(), 0, 3)

            ' Shrinks the array to the last filled index. The upper bound becomes 165, so Length
            ' is 166 because slot 0 is still Nothing. Without this step, slots 166 to 300 would
            ' stay Nothing, and a loop up to UBound(Layer) would meet 135 empty entries. Preserve
            ' keeps the 165 references already stored and drops only the unused tail.
            ReDim Preserve Layer(layerno)
        End Sub
    End Class

End Class
