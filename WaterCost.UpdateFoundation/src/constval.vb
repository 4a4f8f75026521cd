''' <summary>
''' Holds fixed values for the foundation being updated: its display name, its ID 500000 and a
''' display string. back定额使用的规定 builds two local lookups keyed by the same Integer foundation IDs.
''' One gives each ID its own bit in a Long mask, and the other gives an ID its Chinese display
''' name. The two tables share their keys but not their coverage.
''' </summary>
Public Class constval
    Public Const FoundationName As String = "[清单]水电建筑预算定额(2004)安装(2003)"
    ''' <summary>
    ''' Matches DeType500000 in back定额使用的规定, so KeyTabl gives this foundation the bit m11 = 1024.
    ''' </summary>
    Public Const FoundationID As Integer = 500000    '数据库中的ID号，对应GCTypekb表
    Public Const strtime As String = "更新时间：2012-08-6"
    Function back定额使用的规定() As String
        dim result as string

        ' These locals name each foundation ID, and FoundationTable uses them as keys. KeyTabl
        ' repeats the same numbers as literals, so a changed ID must be edited in both places.
        Dim DeType As Integer = 1
        Dim Deyi As Integer = 2
        Dim Defojian As Integer = 4
        Dim DeShui1 As Integer = 5
        Dim DeType11111 As Integer = 11111
        Dim DeType55000 As Integer = 55000
        Dim DeType56000 As Integer = 56000
        Dim DeType83000 As Integer = 83000
        Dim DeShuili As Integer = 100000
        Dim DeDianli As Integer = 200000
        Dim DeType500000 As Integer = 500000
        Dim DeType567800 As Integer = 567800
        Dim DeType567801 As Integer = 567801
        Dim DeType567802 As Integer = 567802
        Dim DeType770000 As Integer = 770000
        Dim DeType780000 As Integer = 780000
        Dim DeType780001 As Integer = 780001
        Dim DeType780002 As Integer = 780002
        Dim Defoot2007001 As Integer = 2008001
        Dim DeTunnel1 As Integer = 20071220
        Dim DeTunnel2 As Integer = 20071221
        Dim Defoot2008010 As Integer = 2008010
        Dim Defoot2008020 As Integer = 2008020
        Dim Defoot2008030 As Integer = 2008030
        Dim Defoot2008040 As Integer = 2008040
        Dim Defoot2008280 As Integer = 2008280
        Dim Defoot20071222 As Integer = 20071222
        Dim Defoot20090001 As Integer = 20090001
        Dim Defoot20090003 As Integer = 20090003

        Dim Defoot2008050 As Integer = 2008050
        Dim Defoot2008060 As Integer = 2008060
        Dim Defoot2008070 As Integer = 2008070
        Dim Defoot2008080 As Integer = 2008080
        Dim Defoot2008090 As Integer = 2008090
        Dim Defoot2008110 As Integer = 2008110
        Dim Defoot2008120 As Integer = 2008120
        Dim Defoot2008130 As Integer = 2008130
        Dim Defoot2008140 As Integer = 2008140
        Dim Defoot2008150 As Integer = 2008150
        Dim Defoot2008160 As Integer = 2008160
        Dim Defoot2008170 As Integer = 2008170
        Dim Defoot2008180 As Integer = 2008180

        Dim Defoot2008190 As Integer = 2008190
        Dim Defoot2008210 As Integer = 2008210
        Dim Defoot2008220 As Integer = 2008220
        Dim Defoot2008230 As Integer = 2008230
        Dim Defoot2008240 As Integer = 2008240
        Dim Defoot2008250 As Integer = 2008250
        Dim Defoot2008260 As Integer = 2008260
        Dim Defoot2008270 As Integer = 2008270
        Dim Defoot2008290 As Integer = 2008290

        ' Each mask doubles the one before, so mn = 2^(n-1): m1 = 1, m11 = 1024, m51 = 2^50 =
        ' 1125899906842624. Every value is one distinct bit, well inside Long's positive range, so
        ' any set of them can be OR-ed into one Long and tested with And without collision.
        Dim m1 As Long = 1
        Dim m2 As Long = 2 * m1
        Dim m3 As Long = 2 * m2
        Dim m4 As Long = 2 * m3
        Dim m5 As Long = 2 * m4
        Dim m6 As Long = 2 * m5
        Dim m7 As Long = 2 * m6
        Dim m8 As Long = 2 * m7
        Dim m9 As Long = 2 * m8
        Dim m10 As Long = 2 * m9
        Dim m11 As Long = 2 * m10
        Dim m12 As Long = 2 * m11
        Dim m13 As Long = 2 * m12
        Dim m14 As Long = 2 * m13
        Dim m15 As Long = 2 * m14
        Dim m16 As Long = 2 * m15
        Dim m17 As Long = 2 * m16
        Dim m18 As Long = 2 * m17
        Dim m19 As Long = 2 * m18
        Dim m20 As Long = 2 * m19
        Dim m21 As Long = 2 * m20
        Dim m22 As Long = 2 * m21
        Dim m23 As Long = 2 * m22
        Dim m24 As Long = 2 * m23
        Dim m25 As Long = 2 * m24
        Dim m26 As Long = 2 * m25
        Dim m27 As Long = 2 * m26
        Dim m28 As Long = 2 * m27
        Dim m29 As Long = 2 * m28
        Dim m30 As Long = 2 * m29
        Dim m31 As Long = 2 * m30
        Dim m32 As Long = 2 * m31
        Dim m33 As Long = 2 * m32
        Dim m34 As Long = 2 * m33
        Dim m35 As Long = 2 * m34
        Dim m36 As Long = 2 * m35
        Dim m37 As Long = 2 * m36
        Dim m38 As Long = 2 * m37
        Dim m39 As Long = 2 * m38
        Dim m40 As Long = 2 * m39
        Dim m41 As Long = 2 * m40
        Dim m42 As Long = 2 * m41
        Dim m43 As Long = 2 * m42
        Dim m44 As Long = 2 * m43
        Dim m45 As Long = 2 * m44
        Dim m46 As Long = 2 * m45
        Dim m47 As Long = 2 * m46
        Dim m48 As Long = 2 * m47
        Dim m49 As Long = 2 * m48
        Dim m50 As Long = 2 * m49
        Dim m51 As Long = 2 * m50
        Dim m52 As Long = 1125899906842619

        ' Maps each Integer ID to its bit. Keys are boxed Integers, so lookups must pass an
        ' Integer: a Long 500000 does not equal the Integer key and finds nothing. Hashtable.Add
        ' throws ArgumentException on a repeated key, so each ID may appear only once.
        Dim KeyTabl As New Hashtable      '定额典故使用规定
        With KeyTabl
            .Add(1, m1)
            .Add(2, m2)
            .Add(4, m3)
            .Add(5, m4)
            .Add(11111, m5)
            .Add(55000, m6)
            .Add(56000, m7)
            .Add(83000, m8)
            .Add(100000, m9)
            .Add(200000, m10)
            .Add(500000, m11)
            .Add(567800, m12)
            .Add(567801, m13)
            .Add(567802, m14)
            .Add(770000, m15)
            .Add(780000, m16)
            .Add(780001, m17)
            .Add(780002, m18)
            ' Bits follow this Add order, not the Dim order above: 2008001 takes m19, 20071220
            ' takes m20, 20071221 takes m21, and 2008010 resumes at m22.
            .Add(2008001, m19)
            .Add(20071220, m20)
            .Add(20071221, m21)
            .Add(2008010, m22)
            .Add(2008020, m23)
            .Add(2008030, m24)
            .Add(2008040, m25)
            .Add(2008050, m26)
            .Add(2008060, m27)
            .Add(2008070, m28)
            .Add(2008080, m29)
            .Add(2008090, m30)
            .Add(2008110, m31)
            .Add(2008120, m32)
            .Add(2008130, m33)
            .Add(2008140, m34)
            .Add(2008150, m35)
            .Add(2008160, m36)
            .Add(2008170, m37)
            .Add(2008180, m38)

            .Add(2008190, m39)

            .Add(2008210, m40)
            .Add(2008220, m41)
            .Add(2008230, m42)
            .Add(2008240, m43)
            .Add(2008250, m44)
            .Add(2008260, m45)
            .Add(2008270, m46)
            ' 2008280 gets m47 here, although its Dim sits among the 2008040 group; 20071222 then
            ' takes m49, and 20090003 takes the last bit, m51 = 2^50.
            .Add(2008280, m47)
            .Add(2008290, m48)
            .Add(20071222, m49)
            .add(20090001, m50)
            .Add(20090003, m51)

        End With


        ' Keyed by the De* and Defoot locals, whose values equal KeyTabl's keys, but only 28 of
        ' the 51 IDs get a name; indexing with an ID such as 2008050 returns Nothing.
        Dim FoundationTable As New Hashtable  '定额名 
        With FoundationTable
            .Add(DeType, "水力发电建筑概算定额[1997]、安装概算定额[2000]")
            .Add(Deyi, "贵州[90]青海[93]部颁[86、94补充、92中小型]")
            .Add(Defojian, "水土保持工程概算定额[2003]")
            .Add(DeShui1, "水利建筑概预算定额[2002]及设备安装概预算定额[1999]河北（2004）")
            .Add(DeType11111, "公路定额(1992)")
            .Add(DeType55000, "湖南省水利水电建筑工程预算定额(1992)")
            .Add(DeType56000, "四川省(重庆市)水利水电建筑工程预算定额(1997)")
            .Add(DeType83000, "广西08定额")
            .Add(DeShuili, "广东省水利水电预算定额(1998)")
            .Add(DeDianli, "福建水利水电建筑工程预算定额")
            ' Key 500000 equals FoundationID, so this is the name paired with bit m11 = 1024 in
            ' KeyTabl.
            .Add(DeType500000, "水电建筑预算定额(2004年版)安装预算定额[2003]")
            .Add(DeType567800, "陕西省水利水电工程预算定额(2000年)")
            .Add(DeType567801, "广东省水利水电工程概预算定额(2006年)")
            .Add(DeType567802, "重庆市水利建筑工程预算定额(2005)")
            .Add(DeType770000, "水力发电安装工程预算定额(1999试行)")
            .Add(DeType780000, "山东省水利水电定额(2000及2005补充)")
            .Add(DeType780001, "全国统一安装工程预算定额(GYD-201-2000)")
            .Add(DeType780002, "风电场工程概算定额(2007年)")
            ' Defoot2007001 holds 2008001, so this name shares the key that KeyTabl pairs with
            ' m19.
            .Add(Defoot2007001, "公路定额(2007)")
            .Add(DeTunnel1, "四川省水利建筑预算定额[2007]及设备安装概预算定额[1999]")
            .Add(DeTunnel2, "国土开发整理预算定额")
            .Add(Defoot2008010, "水电建筑工程概算定额(2007)安装概预算(2003)")
            .Add(Defoot2008020, "河南省水利建筑概预算定额[2007]及设备安装概预算定额[2007]")
            .Add(Defoot2008030, "浙江定额")
            .Add(Defoot2008040, "甘肃定额(1990预、1996概)")

            ' These last three keys, 20071222, 20090001 and 20090003, pair with m49, m50 and m51
            ' in KeyTabl.
            .Add(Defoot20071222, "西藏自治区水利工程定额(2003)")
            .Add(Defoot20090001, "辽宁省水利水电定额(2007)")
            .Add(Defoot20090003, "全国统一市政工程预算定额")

        End With

        Return result
    End Function
End Class
