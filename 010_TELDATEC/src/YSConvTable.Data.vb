' Conversion tables: the data part of YSConvTable (rows read by ConvData.GetConvertTable,
' getConvertClass and convYSParameter). A plain stand-in set, not the maker's product data:
' the scaling keys (SC/PS range and decimals), VDIR, and a few loop parameters.
' Row: old name, new parameter key, byte offset from the data start, byte count, data type,
'      display type, decimals, low, high, initial value, ena0..ena7 (model columns), special.
' YS80 rows (ena0 = SLPC-E/SLMC-E, ena1 = SLPC-A/SLMC-A) lie at 0x400.. of the ROM image; A-type
' ROMs use only the rows before PNO_GXI101. YS100 rows (ena0..3 = YS1700/YS1500 in P, single,
' cascade, selector mode; ena4..7 = YS1310 S1, YS1310 S2, YS1350, YS1360) lie at 0x20.. of the
' parameter block (YS100Data.BIN from byte 16, or the YSS20 .OBJ file).
' Words are little-endian.
Partial Module YSConvTable
    ''' <summary>
    ''' Because YSConvTable is a module, this constructor is shared: it runs once, before any member
    ''' of the module is first used, so both tables are filled before anything can read them. The
    ''' two tables are laid out the same way. Every row that appears in both sits exactly &amp;H3E0
    ''' lower in the YS100 table. For example, SCH1 is at &amp;H400 in YS80 and &amp;H20 in YS100,
    ''' and SV2 is at &amp;H462 and &amp;H82. When you move a shared parameter, move it in both
    ''' tables, or the two controller families will disagree.
    ''' </summary>
    Sub New()
        ' Rows are not in offset order: VDIR2 at &H441 comes after GXI101 at &H460. Because A-type
        ' ROMs use only the rows before PNO_GXI101, a row's position decides which models read it,
        ' so add new A-type rows above GXI101. Only ena0 and ena1 are ever set here; ena2 to ena7
        ' are 0 on every row. Offsets must not overlap their byte counts. TAG1 covers &H448 to
        ' &H44D, and SCDP1 is a single byte at &H404, which leaves &H405 unused before SCH2 at
        ' &H406. In little-endian order, a word of 1000 (&H3E8) is stored as bytes E8 03.
        paraconv_table_YS80 = New TS_PARACONV_TABLE() { _
            New TS_PARACONV_TABLE("SCH1", "PNO_SCH1", &H400, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCL1", "PNO_SCL1", &H402, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCDP1", "PNO_SCDP1", &H404, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCH2", "PNO_SCH2", &H406, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCL2", "PNO_SCL2", &H408, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCDP2", "PNO_SCDP2", &H40A, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH1", "PNO_PSH1", &H410, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH2", "PNO_PSH2", &H412, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH3", "PNO_PSH3", &H414, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH4", "PNO_PSH4", &H416, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH5", "PNO_PSH5", &H418, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH6", "PNO_PSH6", &H41A, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH7", "PNO_PSH7", &H41C, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH8", "PNO_PSH8", &H41E, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL1", "PNO_PSL1", &H420, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL2", "PNO_PSL2", &H422, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL3", "PNO_PSL3", &H424, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL4", "PNO_PSL4", &H426, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL5", "PNO_PSL5", &H428, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL6", "PNO_PSL6", &H42A, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL7", "PNO_PSL7", &H42C, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL8", "PNO_PSL8", &H42E, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD1", "PNO_PSD1", &H430, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD2", "PNO_PSD2", &H431, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD3", "PNO_PSD3", &H432, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD4", "PNO_PSD4", &H433, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD5", "PNO_PSD5", &H434, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD6", "PNO_PSD6", &H435, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD7", "PNO_PSD7", &H436, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD8", "PNO_PSD8", &H437, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("VDIR1", "PNO_VDIR1", &H440, 1, TE_OBJ_TYPE.type_BIT0, TE_DISP_TYPE.type_NO_DISP, 0, 0, 1, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SV1", "PNO_SV1", &H442, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_LOOP1_EU, 1, 0, 100, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("CNT1", "PNO_CNT1", &H444, 1, TE_OBJ_TYPE.type_INT1, TE_DISP_TYPE.type_NO_DISP, 0, 0, 3, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("TAG1", "PNO_TAG1", &H448, 6, TE_OBJ_TYPE.type_STR1, TE_DISP_TYPE.type_NO_DISP, 0, 0, 0, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("MV1", "PNO_MV1", &H450, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_NO_DISP, 1, -6.3, 106.3, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("P1", "PNO_P1", &H452, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_P1_EU, 1, 0, 100, 0, 1, 1, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("GXI101", "PNO_GXI101", &H460, 2, TE_OBJ_TYPE.type_INT1, TE_DISP_TYPE.type_NO_DISP, 0, 0, 9999, 0, 1, 0, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("VDIR2", "PNO_VDIR2", &H441, 1, TE_OBJ_TYPE.type_BIT0, TE_DISP_TYPE.type_NO_DISP, 0, 0, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SV2", "PNO_SV2", &H462, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_LOOP2_EU, 1, 0, 100, 0, 1, 0, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("CNT2", "PNO_CNT2", &H464, 1, TE_OBJ_TYPE.type_INT1, TE_DISP_TYPE.type_NO_DISP, 0, 0, 3, 0, 1, 0, 0, 0, 0, 0, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL) _
        }
        ' This table has no GXI101 row. The second-loop rows (SCH2, SCL2, SCDP2, VDIR2, SV2, CNT2)
        ' have ena0 to ena7 set to 1, 0, 1, 1, 1, 1, 0, 0. Reading the columns in order, they
        ' apply in P, cascade and selector mode and to both YS1310 columns, but not in single
        ' mode, YS1350 or YS1360. Every other row is enabled in all eight columns. VDIR1 and VDIR2
        ' are each a single byte, at &H60 and &H61, and both fit in the two-byte gap left after
        ' PSD8 at &H57.
        paraconv_table_YS100 = New TS_PARACONV_TABLE() { _
            New TS_PARACONV_TABLE("SCH1", "PNO_SCH1", &H20, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCL1", "PNO_SCL1", &H22, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCDP1", "PNO_SCDP1", &H24, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCH2", "PNO_SCH2", &H26, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 0, 1, 1, 1, 1, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCL2", "PNO_SCL2", &H28, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 0, 1, 1, 1, 1, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SCDP2", "PNO_SCDP2", &H2A, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 0, 1, 1, 1, 1, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH1", "PNO_PSH1", &H30, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH2", "PNO_PSH2", &H32, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH3", "PNO_PSH3", &H34, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH4", "PNO_PSH4", &H36, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH5", "PNO_PSH5", &H38, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH6", "PNO_PSH6", &H3A, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH7", "PNO_PSH7", &H3C, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSH8", "PNO_PSH8", &H3E, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 1000, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL1", "PNO_PSL1", &H40, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL2", "PNO_PSL2", &H42, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL3", "PNO_PSL3", &H44, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL4", "PNO_PSL4", &H46, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL5", "PNO_PSL5", &H48, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL6", "PNO_PSL6", &H4A, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL7", "PNO_PSL7", &H4C, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSL8", "PNO_PSL8", &H4E, 2, TE_OBJ_TYPE.type_INT2, TE_DISP_TYPE.type_NO_DISP, 1, -9999, 9999, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD1", "PNO_PSD1", &H50, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD2", "PNO_PSD2", &H51, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD3", "PNO_PSD3", &H52, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD4", "PNO_PSD4", &H53, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD5", "PNO_PSD5", &H54, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD6", "PNO_PSD6", &H55, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD7", "PNO_PSD7", &H56, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("PSD8", "PNO_PSD8", &H57, 1, TE_OBJ_TYPE.type_INT3, TE_DISP_TYPE.type_NO_DISP, 0, 0, 4, 1, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("VDIR1", "PNO_VDIR1", &H60, 1, TE_OBJ_TYPE.type_BIT0, TE_DISP_TYPE.type_NO_DISP, 0, 0, 1, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SV1", "PNO_SV1", &H62, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_LOOP1_EU, 1, 0, 100, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("CNT1", "PNO_CNT1", &H64, 1, TE_OBJ_TYPE.type_INT1, TE_DISP_TYPE.type_NO_DISP, 0, 0, 3, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("TAG1", "PNO_TAG1", &H68, 6, TE_OBJ_TYPE.type_STR1, TE_DISP_TYPE.type_NO_DISP, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("MV1", "PNO_MV1", &H70, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_NO_DISP, 1, -6.3, 106.3, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("P1", "PNO_P1", &H72, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_P1_EU, 1, 0, 100, 0, 1, 1, 1, 1, 1, 1, 1, 1, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("VDIR2", "PNO_VDIR2", &H61, 1, TE_OBJ_TYPE.type_BIT0, TE_DISP_TYPE.type_NO_DISP, 0, 0, 1, 0, 1, 0, 1, 1, 1, 1, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("SV2", "PNO_SV2", &H82, 2, TE_OBJ_TYPE.type_YS1, TE_DISP_TYPE.type_LOOP2_EU, 1, 0, 100, 0, 1, 0, 1, 1, 1, 1, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL), _
            New TS_PARACONV_TABLE("CNT2", "PNO_CNT2", &H84, 1, TE_OBJ_TYPE.type_INT1, TE_DISP_TYPE.type_NO_DISP, 0, 0, 3, 0, 1, 0, 1, 1, 1, 1, 0, 0, TE_SPECIAL_TYPE.type_NO_SPECIAL) _
        }
    End Sub
End Module
