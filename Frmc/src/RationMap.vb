''' <summary>
''' Builds lookup tables that map ration numbers to single-bit Long masks, which are ORed into the
''' value stored in the lock. Each mask is twice the one before it, so the 51 entries cover bits 0
''' to 50 (1 up to 1125899906842624) and no two entries share a bit. GetHSRationsort is the table
''' that RockeyWriter.WriteRockey uses. GetHSRationsort01 builds the same table except that ration
''' numbers 20071222 and 20090001 swap bits 48 and 49. Each call builds a new Hashtable keyed by
''' boxed Integer, so a lookup with a Long key finds nothing.
''' </summary>
Public Class RationMap
    ''' <summary>
    ''' A mask's bit is set by its place in the chain of doublings, not by its ration number. The
    ''' ids are not in ascending order: 4 and 5 sit next to 11111. Inserting a mask in the middle of
    ''' the chain would move every later bit and change what values already written into locks mean,
    ''' so new entries belong at the end.
    ''' </summary>
    Public Shared Function GetHSRationsort() As Hashtable

        '每个定额编号对应密码锁中的一位：第一个为2^0，之后依次乘2
        Dim RationsortA As Long = 1
        ' A to E hold bits 0 to 4 (masks 1, 2, 4, 8 and 16) for ids 1, 2, 4, 5 and 11111. The id
        ' becomes the Hashtable key and the Long becomes the value.
        Const RationsortAId As Integer = 1
        Dim RationsortB As Long = 2 * RationsortA
        Const RationsortBId As Integer = 2
        Dim RationsortC As Long = 2 * RationsortB
        Const RationsortCId As Integer = 4
        Dim RationsortD As Long = 2 * RationsortC
        Const RationsortDId As Integer = 5
        Dim RationsortE As Long = 2 * RationsortD
        Const RationsortEId As Integer = 11111
        ' Bits 5 to 8: 55000 maps to 32, 56000 to 64, 83000 to 128 and 100000 to 256.
        Dim rationSort_55000 As Long = 2 * RationsortE
        Const rationSort_55000Id As Integer = 55000
        Dim rationSort_56000 As Long = 2 * rationSort_55000
        Const RationSort_56000Id As Integer = 56000
        Dim rationSort_83000 As Long = 2 * rationSort_56000
        Const rationSort_83000Id As Integer = 83000
        Dim rationSort_100000 As Long = 2 * rationSort_83000
        Const rationSort_100000Id As Integer = 100000

        ' 200000 and 500000 take bits 9 and 10, with masks 512 and 1024.
        Dim rationSort_200000 As Long = 2 * rationSort_100000
        Const rationSort_200000Id As Integer = 200000
        Dim rationSort_500000 As Long = 2 * rationSort_200000
        Const rationSort_500000Id As Integer = 500000

        ' Three consecutive bits, 11, 12 and 13 (2048, 4096 and 8192), go to ids 567800, 567801
        ' and 567802. The variable names do not match these ids; the keys come from the constants
        ' below.
        Dim rationSort_56789 As Long = 2 * rationSort_500000
        Dim rationSort_56789one As Long = 2 * rationSort_56789
        Dim rationSort_56789two As Long = 2 * rationSort_56789one
        Const rationSort_56789Id As Integer = 567800
        ' Each id is built by adding 1 to the one before it, so changing 567800 moves all three
        ' keys together.
        Const rationSort_56789oneId As Integer = rationSort_56789Id + 1
        Const rationSort_56789twoId As Integer = rationSort_56789oneId + 1

        ' Bits 14 to 17 (16384, 32768, 65536 and 131072) belong to ids 770000, 780000, 780001 and
        ' 780002. The masks are declared before their ids, and the Add calls below pair each mask
        ' with its id by name.
        Dim rationSort_78_770000 As Long = 2 * rationSort_56789two
        Dim rationSort_78_780000 As Long = 2 * rationSort_78_770000
        Dim rationSort_78_780001 As Long = 2 * rationSort_78_780000
        Dim rationSort_78_780002 As Long = 2 * rationSort_78_780001
        Const rationSort_78_770000Id As Integer = 770000
        Const rationSort_78_780000Id As Integer = 780000
        Const rationSort_78_780001Id As Integer = 780001
        Const rationSort_78_780002Id As Integer = 780002

        ' From here on, each mask is declared directly above its id. 2008001 takes bit 18
        ' (262144), 20071220 bit 19 and 20071221 bit 20. Then 2008010 takes bit 21 (2097152), and
        ' the ids rise in steps of 10 from there.
        Dim rationSort_2008001 As Long = 2 * rationSort_78_780002
        Const rationSort_2008001Id As Integer = 2008001
        Dim rationSort_20071220 As Long = 2 * rationSort_2008001
        Const rationSort_20071220Id As Integer = 20071220
        Dim rationSort_20071221 As Long = 2 * rationSort_20071220
        Const rationSort_20071221Id As Integer = 20071221
        Dim rationSort_2008010 As Long = 2 * rationSort_20071221
        Const rationSort_2008010Id As Integer = 2008010
        Dim rationSort_2008020 As Long = 2 * rationSort_2008010
        Const rationSort_2008020Id As Integer = 2008020
        Dim rationSort_2008030 As Long = 2 * rationSort_2008020
        Const rationSort_2008030Id As Integer = 2008030
        Dim rationSort_2008040 As Long = 2 * rationSort_2008030
        Const rationSort_2008040Id As Integer = 2008040
        Dim rationSort_2008050 As Long = 2 * rationSort_2008040
        Const rationSort_2008050Id As Integer = 2008050
        Dim rationSort_2008060 As Long = 2 * rationSort_2008050
        Const rationSort_2008060Id As Integer = 2008060
        Dim rationSort_2008070 As Long = 2 * rationSort_2008060
        Const rationSort_2008070Id As Integer = 2008070
        Dim rationSort_2008080 As Long = 2 * rationSort_2008070
        Const rationSort_2008080Id As Integer = 2008080
        Dim rationSort_2008090 As Long = 2 * rationSort_2008080
        Const rationSort_2008090Id As Integer = 2008090
        ' No mask is defined for 2008100: 2008090 at bit 29 is followed by 2008110 at bit 30
        ' (1073741824).
        Dim rationSort_2008110 As Long = 2 * rationSort_2008090
        Const rationSort_2008110Id As Integer = 2008110
        ' 2008120 reaches bit 31 (2147483648), which is beyond the Integer range. The chain is
        ' typed Long, so the doubling continues without overflow.
        Dim rationSort_2008120 As Long = 2 * rationSort_2008110
        Const rationSort_2008120Id As Integer = 2008120
        Dim rationSort_2008130 As Long = 2 * rationSort_2008120
        Const rationSort_2008130Id As Integer = 2008130
        Dim rationSort_2008140 As Long = 2 * rationSort_2008130
        Const rationSort_2008140Id As Integer = 2008140
        Dim rationSort_2008150 As Long = 2 * rationSort_2008140
        Const rationSort_2008150Id As Integer = 2008150
        Dim rationSort_2008160 As Long = 2 * rationSort_2008150
        Const rationSort_2008160Id As Integer = 2008160
        Dim rationSort_2008170 As Long = 2 * rationSort_2008160
        Const rationSort_2008170Id As Integer = 2008170
        Dim rationSort_2008180 As Long = 2 * rationSort_2008170
        Const rationSort_2008180Id As Integer = 2008180
        Dim rationSort_2008190 As Long = 2 * rationSort_2008180
        Const rationSort_2008190Id As Integer = 2008190
        ' 2008200 is also skipped: 2008190 at bit 38 is followed by 2008210 at bit 39.
        Dim rationSort_2008210 As Long = 2 * rationSort_2008190
        Const rationSort_2008210Id As Integer = 2008210
        Dim rationSort_2008220 As Long = 2 * rationSort_2008210
        Const rationSort_2008220Id As Integer = 2008220
        Dim rationSort_2008230 As Long = 2 * rationSort_2008220
        Const rationSort_2008230Id As Integer = 2008230
        Dim rationSort_2008240 As Long = 2 * rationSort_2008230
        Const rationSort_2008240Id As Integer = 2008240
        Dim rationSort_2008250 As Long = 2 * rationSort_2008240
        Const rationSort_2008250Id As Integer = 2008250
        Dim rationSort_2008260 As Long = 2 * rationSort_2008250
        Const rationSort_2008260Id As Integer = 2008260
        Dim rationSort_2008270 As Long = 2 * rationSort_2008260
        Const rationSort_2008270Id As Integer = 2008270
        Dim rationSort_2008280 As Long = 2 * rationSort_2008270
        Const rationSort_2008280Id As Integer = 2008280
        Dim rationSort_2008290 As Long = 2 * rationSort_2008280
        Const rationSort_2008290Id As Integer = 2008290
        ' The last three bits do not follow numeric order: 20071222 takes bit 48, 20090001 bit 49
        ' and 20090003 bit 50 (1125899906842624). Bit 50 is the highest mask and still far below
        ' the limit of a Long.
        Dim rationSort_20071222 As Long = 2 * rationSort_2008290
        Const rationSort_20071222Id As Integer = 20071222
        Dim rationSort_20090001 As Long = 2 * rationSort_20071222
        Const rationSort_20090001Id As Integer = 20090001
        Dim rationSort_20090003 As Long = 2 * rationSort_20090001
        Const rationSort_20090003Id As Integer = 20090003

        ' Hashtable.Add throws ArgumentException on a duplicate key, so two constants with the
        ' same id would make every call fail. The ids below are all distinct.
        Dim htRationsort As New Hashtable()
        ' Callers read a mask with CLng(table.Item(id)). An id that is not in the table returns
        ' Nothing.
        htRationsort.Add(RationsortAId, RationsortA)
        htRationsort.Add(RationsortBId, RationsortB)
        htRationsort.Add(RationsortCId, RationsortC)
        htRationsort.Add(RationsortDId, RationsortD)
        htRationsort.Add(RationsortEId, RationsortE)
        htRationsort.Add(rationSort_55000Id, rationSort_55000)
        htRationsort.Add(RationSort_56000Id, rationSort_56000)
        htRationsort.Add(rationSort_83000Id, rationSort_83000)
        htRationsort.Add(rationSort_100000Id, rationSort_100000)
        htRationsort.Add(rationSort_200000Id, rationSort_200000)
        htRationsort.Add(rationSort_500000Id, rationSort_500000)
        htRationsort.Add(rationSort_56789Id, rationSort_56789)
        htRationsort.Add(rationSort_56789oneId, rationSort_56789one)
        htRationsort.Add(rationSort_56789twoId, rationSort_56789two)
        htRationsort.Add(rationSort_78_770000Id, rationSort_78_770000)
        htRationsort.Add(rationSort_78_780000Id, rationSort_78_780000)
        htRationsort.Add(rationSort_78_780001Id, rationSort_78_780001)
        htRationsort.Add(rationSort_78_780002Id, rationSort_78_780002)
        htRationsort.Add(rationSort_2008001Id, rationSort_2008001)
        htRationsort.Add(rationSort_20071220Id, rationSort_20071220)
        htRationsort.Add(rationSort_20071221Id, rationSort_20071221)
        htRationsort.Add(rationSort_2008010Id, rationSort_2008010)
        htRationsort.Add(rationSort_2008020Id, rationSort_2008020)
        htRationsort.Add(rationSort_2008030Id, rationSort_2008030)
        htRationsort.Add(rationSort_2008040Id, rationSort_2008040)
        htRationsort.Add(rationSort_2008050Id, rationSort_2008050)
        htRationsort.Add(rationSort_2008060Id, rationSort_2008060)
        htRationsort.Add(rationSort_2008070Id, rationSort_2008070)
        htRationsort.Add(rationSort_2008080Id, rationSort_2008080)
        htRationsort.Add(rationSort_2008090Id, rationSort_2008090)
        htRationsort.Add(rationSort_2008110Id, rationSort_2008110)
        htRationsort.Add(rationSort_2008120Id, rationSort_2008120)
        htRationsort.Add(rationSort_2008130Id, rationSort_2008130)
        htRationsort.Add(rationSort_2008140Id, rationSort_2008140)
        htRationsort.Add(rationSort_2008150Id, rationSort_2008150)
        htRationsort.Add(rationSort_2008160Id, rationSort_2008160)
        htRationsort.Add(rationSort_2008170Id, rationSort_2008170)
        htRationsort.Add(rationSort_2008180Id, rationSort_2008180)
        htRationsort.Add(rationSort_2008190Id, rationSort_2008190)
        htRationsort.Add(rationSort_2008210Id, rationSort_2008210)
        htRationsort.Add(rationSort_2008220Id, rationSort_2008220)
        htRationsort.Add(rationSort_2008230Id, rationSort_2008230)
        htRationsort.Add(rationSort_2008240Id, rationSort_2008240)
        htRationsort.Add(rationSort_2008250Id, rationSort_2008250)
        htRationsort.Add(rationSort_2008260Id, rationSort_2008260)
        htRationsort.Add(rationSort_2008270Id, rationSort_2008270)
        htRationsort.Add(rationSort_2008280Id, rationSort_2008280)
        htRationsort.Add(rationSort_2008290Id, rationSort_2008290)
        ' The order of the Add calls does not affect lookups. Each entry's bit comes from its
        ' variable, not from its place in this list.
        htRationsort.Add(rationSort_20071222Id, rationSort_20071222)
        htRationsort.Add(rationSort_20090001Id, rationSort_20090001)
        htRationsort.Add(rationSort_20090003Id, rationSort_20090003)

        ' Each call returns a new table, so a caller that changes it does not affect later calls.
        Return htRationsort

    End Function


    ''' <summary>
    ''' Same chain and ids as GetHSRationsort, except for the last three links. Here 20090001 takes
    ''' bit 48 and 20071222 takes bit 49, the reverse of the other table, while 20090003 stays at
    ''' bit 50. A lock value written with one table and decoded with the other therefore reports
    ''' these two ids swapped.
    ''' </summary>
    Public Shared Function GetHSRationsort01() As Hashtable

        '每个定额编号对应密码锁中的一位：第一个为2^0，之后依次乘2
        Dim RationsortA As Long = 1
        ' Bits 0 to 47 are built exactly as in GetHSRationsort: A is 1, and each following mask
        ' doubles the one before.
        Const RationsortAId As Integer = 1
        Dim RationsortB As Long = 2 * RationsortA
        Const RationsortBId As Integer = 2
        Dim RationsortC As Long = 2 * RationsortB
        Const RationsortCId As Integer = 4
        Dim RationsortD As Long = 2 * RationsortC
        Const RationsortDId As Integer = 5
        Dim RationsortE As Long = 2 * RationsortD
        Const RationsortEId As Integer = 11111
        Dim rationSort_55000 As Long = 2 * RationsortE
        Const rationSort_55000Id As Integer = 55000
        Dim rationSort_56000 As Long = 2 * rationSort_55000
        Const RationSort_56000Id As Integer = 56000
        Dim rationSort_83000 As Long = 2 * rationSort_56000
        Const rationSort_83000Id As Integer = 83000
        Dim rationSort_100000 As Long = 2 * rationSort_83000
        Const rationSort_100000Id As Integer = 100000

        Dim rationSort_200000 As Long = 2 * rationSort_100000
        Const rationSort_200000Id As Integer = 200000
        Dim rationSort_500000 As Long = 2 * rationSort_200000
        Const rationSort_500000Id As Integer = 500000

        ' Ids 567800 to 567802 again take bits 11 to 13 (2048, 4096 and 8192).
        Dim rationSort_56789 As Long = 2 * rationSort_500000
        Dim rationSort_56789one As Long = 2 * rationSort_56789
        Dim rationSort_56789two As Long = 2 * rationSort_56789one
        Const rationSort_56789Id As Integer = 567800
        Const rationSort_56789oneId As Integer = rationSort_56789Id + 1
        Const rationSort_56789twoId As Integer = rationSort_56789oneId + 1

        Dim rationSort_78_770000 As Long = 2 * rationSort_56789two
        Dim rationSort_78_780000 As Long = 2 * rationSort_78_770000
        Dim rationSort_78_780001 As Long = 2 * rationSort_78_780000
        Dim rationSort_78_780002 As Long = 2 * rationSort_78_780001
        Const rationSort_78_770000Id As Integer = 770000
        Const rationSort_78_780000Id As Integer = 780000
        Const rationSort_78_780001Id As Integer = 780001
        Const rationSort_78_780002Id As Integer = 780002

        ' 2008001 is bit 18 here too. The two tables stay identical up to 2008290 at bit 47
        ' (140737488355328).
        Dim rationSort_2008001 As Long = 2 * rationSort_78_780002
        Const rationSort_2008001Id As Integer = 2008001
        Dim rationSort_20071220 As Long = 2 * rationSort_2008001
        Const rationSort_20071220Id As Integer = 20071220
        Dim rationSort_20071221 As Long = 2 * rationSort_20071220
        Const rationSort_20071221Id As Integer = 20071221
        Dim rationSort_2008010 As Long = 2 * rationSort_20071221
        Const rationSort_2008010Id As Integer = 2008010
        Dim rationSort_2008020 As Long = 2 * rationSort_2008010
        Const rationSort_2008020Id As Integer = 2008020
        Dim rationSort_2008030 As Long = 2 * rationSort_2008020
        Const rationSort_2008030Id As Integer = 2008030
        Dim rationSort_2008040 As Long = 2 * rationSort_2008030
        Const rationSort_2008040Id As Integer = 2008040
        Dim rationSort_2008050 As Long = 2 * rationSort_2008040
        Const rationSort_2008050Id As Integer = 2008050
        Dim rationSort_2008060 As Long = 2 * rationSort_2008050
        Const rationSort_2008060Id As Integer = 2008060
        Dim rationSort_2008070 As Long = 2 * rationSort_2008060
        Const rationSort_2008070Id As Integer = 2008070
        Dim rationSort_2008080 As Long = 2 * rationSort_2008070
        Const rationSort_2008080Id As Integer = 2008080
        Dim rationSort_2008090 As Long = 2 * rationSort_2008080
        Const rationSort_2008090Id As Integer = 2008090
        Dim rationSort_2008110 As Long = 2 * rationSort_2008090
        Const rationSort_2008110Id As Integer = 2008110
        Dim rationSort_2008120 As Long = 2 * rationSort_2008110
        Const rationSort_2008120Id As Integer = 2008120
        Dim rationSort_2008130 As Long = 2 * rationSort_2008120
        Const rationSort_2008130Id As Integer = 2008130
        Dim rationSort_2008140 As Long = 2 * rationSort_2008130
        Const rationSort_2008140Id As Integer = 2008140
        Dim rationSort_2008150 As Long = 2 * rationSort_2008140
        Const rationSort_2008150Id As Integer = 2008150
        Dim rationSort_2008160 As Long = 2 * rationSort_2008150
        Const rationSort_2008160Id As Integer = 2008160
        Dim rationSort_2008170 As Long = 2 * rationSort_2008160
        Const rationSort_2008170Id As Integer = 2008170
        Dim rationSort_2008180 As Long = 2 * rationSort_2008170
        Const rationSort_2008180Id As Integer = 2008180
        Dim rationSort_2008190 As Long = 2 * rationSort_2008180
        Const rationSort_2008190Id As Integer = 2008190
        Dim rationSort_2008210 As Long = 2 * rationSort_2008190
        Const rationSort_2008210Id As Integer = 2008210
        Dim rationSort_2008220 As Long = 2 * rationSort_2008210
        Const rationSort_2008220Id As Integer = 2008220
        Dim rationSort_2008230 As Long = 2 * rationSort_2008220
        Const rationSort_2008230Id As Integer = 2008230
        Dim rationSort_2008240 As Long = 2 * rationSort_2008230
        Const rationSort_2008240Id As Integer = 2008240
        Dim rationSort_2008250 As Long = 2 * rationSort_2008240
        Const rationSort_2008250Id As Integer = 2008250
        Dim rationSort_2008260 As Long = 2 * rationSort_2008250
        Const rationSort_2008260Id As Integer = 2008260
        Dim rationSort_2008270 As Long = 2 * rationSort_2008260
        Const rationSort_2008270Id As Integer = 2008270
        Dim rationSort_2008280 As Long = 2 * rationSort_2008270
        Const rationSort_2008280Id As Integer = 2008280
        Dim rationSort_2008290 As Long = 2 * rationSort_2008280
        Const rationSort_2008290Id As Integer = 2008290
        ' This is where the tables differ: 20090001 takes bit 48 (281474976710656) here, while in
        ' GetHSRationsort it takes bit 49.
        Dim rationSort_20090001 As Long = 2 * rationSort_2008290
        Const rationSort_20090001Id As Integer = 20090001
        ' 20071222 takes bit 49 (562949953421312) here, while in GetHSRationsort it takes bit 48.
        Dim rationSort_20071222 As Long = 2 * rationSort_20090001
        Const rationSort_20071222Id As Integer = 20071222
        ' 20090003 stays at bit 50 (1125899906842624), so a lock value with only that bit decodes
        ' the same in both tables.
        Dim rationSort_20090003 As Long = 2 * rationSort_20071222
        Const rationSort_20090003Id As Integer = 20090003

        ' Keys are Integer and values are Long, as in the first table, and an id that is missing
        ' returns Nothing.
        Dim htRationsort As New Hashtable()
        htRationsort.Add(RationsortAId, RationsortA)
        htRationsort.Add(RationsortBId, RationsortB)
        htRationsort.Add(RationsortCId, RationsortC)
        htRationsort.Add(RationsortDId, RationsortD)
        htRationsort.Add(RationsortEId, RationsortE)
        htRationsort.Add(rationSort_55000Id, rationSort_55000)
        htRationsort.Add(RationSort_56000Id, rationSort_56000)
        htRationsort.Add(rationSort_83000Id, rationSort_83000)
        htRationsort.Add(rationSort_100000Id, rationSort_100000)
        htRationsort.Add(rationSort_200000Id, rationSort_200000)
        htRationsort.Add(rationSort_500000Id, rationSort_500000)
        htRationsort.Add(rationSort_56789Id, rationSort_56789)
        htRationsort.Add(rationSort_56789oneId, rationSort_56789one)
        htRationsort.Add(rationSort_56789twoId, rationSort_56789two)
        htRationsort.Add(rationSort_78_770000Id, rationSort_78_770000)
        htRationsort.Add(rationSort_78_780000Id, rationSort_78_780000)
        htRationsort.Add(rationSort_78_780001Id, rationSort_78_780001)
        htRationsort.Add(rationSort_78_780002Id, rationSort_78_780002)
        htRationsort.Add(rationSort_2008001Id, rationSort_2008001)
        htRationsort.Add(rationSort_20071220Id, rationSort_20071220)
        htRationsort.Add(rationSort_20071221Id, rationSort_20071221)
        htRationsort.Add(rationSort_2008010Id, rationSort_2008010)
        htRationsort.Add(rationSort_2008020Id, rationSort_2008020)
        htRationsort.Add(rationSort_2008030Id, rationSort_2008030)
        htRationsort.Add(rationSort_2008040Id, rationSort_2008040)
        htRationsort.Add(rationSort_2008050Id, rationSort_2008050)
        htRationsort.Add(rationSort_2008060Id, rationSort_2008060)
        htRationsort.Add(rationSort_2008070Id, rationSort_2008070)
        htRationsort.Add(rationSort_2008080Id, rationSort_2008080)
        htRationsort.Add(rationSort_2008090Id, rationSort_2008090)
        htRationsort.Add(rationSort_2008110Id, rationSort_2008110)
        htRationsort.Add(rationSort_2008120Id, rationSort_2008120)
        htRationsort.Add(rationSort_2008130Id, rationSort_2008130)
        htRationsort.Add(rationSort_2008140Id, rationSort_2008140)
        htRationsort.Add(rationSort_2008150Id, rationSort_2008150)
        htRationsort.Add(rationSort_2008160Id, rationSort_2008160)
        htRationsort.Add(rationSort_2008170Id, rationSort_2008170)
        htRationsort.Add(rationSort_2008180Id, rationSort_2008180)
        htRationsort.Add(rationSort_2008190Id, rationSort_2008190)
        htRationsort.Add(rationSort_2008210Id, rationSort_2008210)
        htRationsort.Add(rationSort_2008220Id, rationSort_2008220)
        htRationsort.Add(rationSort_2008230Id, rationSort_2008230)
        htRationsort.Add(rationSort_2008240Id, rationSort_2008240)
        htRationsort.Add(rationSort_2008250Id, rationSort_2008250)
        htRationsort.Add(rationSort_2008260Id, rationSort_2008260)
        htRationsort.Add(rationSort_2008270Id, rationSort_2008270)
        htRationsort.Add(rationSort_2008280Id, rationSort_2008280)
        htRationsort.Add(rationSort_2008290Id, rationSort_2008290)
        ' These two Add calls come in the opposite order from the first table. Each entry's bit
        ' still comes from its variable above.
        htRationsort.Add(rationSort_20090001Id, rationSort_20090001)
        htRationsort.Add(rationSort_20071222Id, rationSort_20071222)
        htRationsort.Add(rationSort_20090003Id, rationSort_20090003)

        Return htRationsort

    End Function
End Class
