Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LANNOMEX.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property BTN_1SEC() As String
            Get
                Return ResourceManager.GetString("BTN_1SEC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_3SEC() As String
            Get
                Return ResourceManager.GetString("BTN_3SEC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_A() As String
            Get
                Return ResourceManager.GetString("BTN_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_ALM() As String
            Get
                Return ResourceManager.GetString("BTN_ALM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_BACK() As String
            Get
                Return ResourceManager.GetString("BTN_BACK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_C() As String
            Get
                Return ResourceManager.GetString("BTN_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_CLOSE() As String
            Get
                Return ResourceManager.GetString("BTN_CLOSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_DCUFAIL() As String
            Get
                Return ResourceManager.GetString("BTN_DCUFAIL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_DISP() As String
            Get
                Return ResourceManager.GetString("BTN_DISP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_M() As String
            Get
                Return ResourceManager.GetString("BTN_M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_MCUFAIL() As String
            Get
                Return ResourceManager.GetString("BTN_MCUFAIL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_NEXT() As String
            Get
                Return ResourceManager.GetString("BTN_NEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_NG() As String
            Get
                Return ResourceManager.GetString("BTN_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_OFF() As String
            Get
                Return ResourceManager.GetString("BTN_OFF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_OK() As String
            Get
                Return ResourceManager.GetString("BTN_OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_ON() As String
            Get
                Return ResourceManager.GetString("BTN_ON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_OPEN() As String
            Get
                Return ResourceManager.GetString("BTN_OPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_OUT() As String
            Get
                Return ResourceManager.GetString("BTN_OUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_PF() As String
            Get
                Return ResourceManager.GetString("BTN_PF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BTN_READ() As String
            Get
                Return ResourceManager.GetString("BTN_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckDate() As String
            Get
                Return ResourceManager.GetString("CheckDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckGroup() As String
            Get
                Return ResourceManager.GetString("CheckGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckItem() As String
            Get
                Return ResourceManager.GetString("CheckItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckMan() As String
            Get
                Return ResourceManager.GetString("CheckMan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckNow() As String
            Get
                Return ResourceManager.GetString("CheckNow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckOK() As String
            Get
                Return ResourceManager.GetString("CheckOK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckResult() As String
            Get
                Return ResourceManager.GetString("CheckResult", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckResult_0() As String
            Get
                Return ResourceManager.GetString("CheckResult_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckResult_100() As String
            Get
                Return ResourceManager.GetString("CheckResult_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckResult_25() As String
            Get
                Return ResourceManager.GetString("CheckResult_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckResult_50() As String
            Get
                Return ResourceManager.GetString("CheckResult_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckResult_75() As String
            Get
                Return ResourceManager.GetString("CheckResult_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckState() As String
            Get
                Return ResourceManager.GetString("CheckState", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_1() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_10() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_2() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_3() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_4() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_5() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_6() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_7() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_8() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_CUS_9() As String
            Get
                Return ResourceManager.GetString("CHK_CUS_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_1() As String
            Get
                Return ResourceManager.GetString("CHK_DI_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_10() As String
            Get
                Return ResourceManager.GetString("CHK_DI_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_2() As String
            Get
                Return ResourceManager.GetString("CHK_DI_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_3() As String
            Get
                Return ResourceManager.GetString("CHK_DI_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_4() As String
            Get
                Return ResourceManager.GetString("CHK_DI_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_5() As String
            Get
                Return ResourceManager.GetString("CHK_DI_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_6() As String
            Get
                Return ResourceManager.GetString("CHK_DI_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_7() As String
            Get
                Return ResourceManager.GetString("CHK_DI_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_8() As String
            Get
                Return ResourceManager.GetString("CHK_DI_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DI_9() As String
            Get
                Return ResourceManager.GetString("CHK_DI_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_1() As String
            Get
                Return ResourceManager.GetString("CHK_DO_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_10() As String
            Get
                Return ResourceManager.GetString("CHK_DO_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_2() As String
            Get
                Return ResourceManager.GetString("CHK_DO_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_3() As String
            Get
                Return ResourceManager.GetString("CHK_DO_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_4() As String
            Get
                Return ResourceManager.GetString("CHK_DO_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_5() As String
            Get
                Return ResourceManager.GetString("CHK_DO_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_6() As String
            Get
                Return ResourceManager.GetString("CHK_DO_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_7() As String
            Get
                Return ResourceManager.GetString("CHK_DO_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_8() As String
            Get
                Return ResourceManager.GetString("CHK_DO_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_DO_9() As String
            Get
                Return ResourceManager.GetString("CHK_DO_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_EXT_EXT() As String
            Get
                Return ResourceManager.GetString("CHK_EXT_EXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_FAIL_DCU() As String
            Get
                Return ResourceManager.GetString("CHK_FAIL_DCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_FAIL_MCU() As String
            Get
                Return ResourceManager.GetString("CHK_FAIL_MCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_HMAN_B() As String
            Get
                Return ResourceManager.GetString("CHK_HMAN_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_HMAN_V() As String
            Get
                Return ResourceManager.GetString("CHK_HMAN_V", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_A() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_C() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_DW() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_DW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_LF() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_LF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_M() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_PF() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_PF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_PG() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_PG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_RH() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_RH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_SH() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_SH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_KEY_UP() As String
            Get
                Return ResourceManager.GetString("CHK_KEY_UP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_LAMP_A() As String
            Get
                Return ResourceManager.GetString("CHK_LAMP_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_LAMP_ALM() As String
            Get
                Return ResourceManager.GetString("CHK_LAMP_ALM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_LAMP_C() As String
            Get
                Return ResourceManager.GetString("CHK_LAMP_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_LAMP_M() As String
            Get
                Return ResourceManager.GetString("CHK_LAMP_M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_LAMP_PF() As String
            Get
                Return ResourceManager.GetString("CHK_LAMP_PF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_LCD_LCD() As String
            Get
                Return ResourceManager.GetString("CHK_LCD_LCD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_PWR_PWR() As String
            Get
                Return ResourceManager.GetString("CHK_PWR_PWR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_PWRDW_PWRDW() As String
            Get
                Return ResourceManager.GetString("CHK_PWRDW_PWRDW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_TML_TML() As String
            Get
                Return ResourceManager.GetString("CHK_TML_TML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_1() As String
            Get
                Return ResourceManager.GetString("CHK_X_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_1_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_1_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_1_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_1_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_1_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_1_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_1_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_1_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_1_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_1_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_1_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_1_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_2() As String
            Get
                Return ResourceManager.GetString("CHK_X_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_2_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_2_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_2_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_2_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_2_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_2_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_2_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_2_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_2_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_2_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_2_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_2_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_3() As String
            Get
                Return ResourceManager.GetString("CHK_X_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_3_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_3_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_3_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_3_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_3_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_3_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_3_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_3_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_3_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_3_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_3_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_3_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_4() As String
            Get
                Return ResourceManager.GetString("CHK_X_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_4_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_4_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_4_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_4_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_4_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_4_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_4_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_4_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_4_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_4_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_4_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_4_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_5() As String
            Get
                Return ResourceManager.GetString("CHK_X_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_5_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_5_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_5_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_5_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_5_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_5_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_5_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_5_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_5_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_5_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_5_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_5_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_6() As String
            Get
                Return ResourceManager.GetString("CHK_X_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_6_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_6_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_6_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_6_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_6_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_6_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_6_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_6_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_6_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_6_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_6_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_6_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_7() As String
            Get
                Return ResourceManager.GetString("CHK_X_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_7_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_7_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_7_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_7_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_7_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_7_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_7_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_7_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_7_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_7_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_7_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_7_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_8() As String
            Get
                Return ResourceManager.GetString("CHK_X_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_8_0() As String
            Get
                Return ResourceManager.GetString("CHK_X_8_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_8_100() As String
            Get
                Return ResourceManager.GetString("CHK_X_8_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_8_25() As String
            Get
                Return ResourceManager.GetString("CHK_X_8_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_8_50() As String
            Get
                Return ResourceManager.GetString("CHK_X_8_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_8_75() As String
            Get
                Return ResourceManager.GetString("CHK_X_8_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_X_8_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_X_8_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_1() As String
            Get
                Return ResourceManager.GetString("CHK_Y_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_1_0() As String
            Get
                Return ResourceManager.GetString("CHK_Y_1_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_1_100() As String
            Get
                Return ResourceManager.GetString("CHK_Y_1_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_1_25() As String
            Get
                Return ResourceManager.GetString("CHK_Y_1_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_1_50() As String
            Get
                Return ResourceManager.GetString("CHK_Y_1_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_1_75() As String
            Get
                Return ResourceManager.GetString("CHK_Y_1_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_1_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_Y_1_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_2() As String
            Get
                Return ResourceManager.GetString("CHK_Y_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_2_0() As String
            Get
                Return ResourceManager.GetString("CHK_Y_2_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_2_100() As String
            Get
                Return ResourceManager.GetString("CHK_Y_2_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_2_25() As String
            Get
                Return ResourceManager.GetString("CHK_Y_2_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_2_50() As String
            Get
                Return ResourceManager.GetString("CHK_Y_2_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_2_75() As String
            Get
                Return ResourceManager.GetString("CHK_Y_2_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_2_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_Y_2_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_3() As String
            Get
                Return ResourceManager.GetString("CHK_Y_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_3_0() As String
            Get
                Return ResourceManager.GetString("CHK_Y_3_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_3_100() As String
            Get
                Return ResourceManager.GetString("CHK_Y_3_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_3_25() As String
            Get
                Return ResourceManager.GetString("CHK_Y_3_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_3_50() As String
            Get
                Return ResourceManager.GetString("CHK_Y_3_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_3_75() As String
            Get
                Return ResourceManager.GetString("CHK_Y_3_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_3_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_Y_3_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_4() As String
            Get
                Return ResourceManager.GetString("CHK_Y_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_4_0() As String
            Get
                Return ResourceManager.GetString("CHK_Y_4_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_4_100() As String
            Get
                Return ResourceManager.GetString("CHK_Y_4_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_4_25() As String
            Get
                Return ResourceManager.GetString("CHK_Y_4_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_4_50() As String
            Get
                Return ResourceManager.GetString("CHK_Y_4_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_4_75() As String
            Get
                Return ResourceManager.GetString("CHK_Y_4_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CHK_Y_4_Juge() As String
            Get
                Return ResourceManager.GetString("CHK_Y_4_Juge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_1() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_10() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_2() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_3() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_4() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_5() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_6() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_7() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_8() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_CUS_9() As String
            Get
                Return ResourceManager.GetString("CNT_CUS_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_1() As String
            Get
                Return ResourceManager.GetString("CNT_DI_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_10() As String
            Get
                Return ResourceManager.GetString("CNT_DI_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_2() As String
            Get
                Return ResourceManager.GetString("CNT_DI_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_3() As String
            Get
                Return ResourceManager.GetString("CNT_DI_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_4() As String
            Get
                Return ResourceManager.GetString("CNT_DI_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_5() As String
            Get
                Return ResourceManager.GetString("CNT_DI_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_6() As String
            Get
                Return ResourceManager.GetString("CNT_DI_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_7() As String
            Get
                Return ResourceManager.GetString("CNT_DI_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_8() As String
            Get
                Return ResourceManager.GetString("CNT_DI_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DI_9() As String
            Get
                Return ResourceManager.GetString("CNT_DI_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_1() As String
            Get
                Return ResourceManager.GetString("CNT_DO_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_10() As String
            Get
                Return ResourceManager.GetString("CNT_DO_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_2() As String
            Get
                Return ResourceManager.GetString("CNT_DO_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_3() As String
            Get
                Return ResourceManager.GetString("CNT_DO_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_4() As String
            Get
                Return ResourceManager.GetString("CNT_DO_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_5() As String
            Get
                Return ResourceManager.GetString("CNT_DO_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_6() As String
            Get
                Return ResourceManager.GetString("CNT_DO_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_7() As String
            Get
                Return ResourceManager.GetString("CNT_DO_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_8() As String
            Get
                Return ResourceManager.GetString("CNT_DO_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_DO_9() As String
            Get
                Return ResourceManager.GetString("CNT_DO_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_EXT_EXT() As String
            Get
                Return ResourceManager.GetString("CNT_EXT_EXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_FAIL_DCU() As String
            Get
                Return ResourceManager.GetString("CNT_FAIL_DCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_FAIL_MCU() As String
            Get
                Return ResourceManager.GetString("CNT_FAIL_MCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_HMAN_B() As String
            Get
                Return ResourceManager.GetString("CNT_HMAN_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_HMAN_V() As String
            Get
                Return ResourceManager.GetString("CNT_HMAN_V", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_A() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_C() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_DW() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_DW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_LF() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_LF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_M() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_PF() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_PF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_PG() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_PG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_RH() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_RH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_SH() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_SH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_KEY_UP() As String
            Get
                Return ResourceManager.GetString("CNT_KEY_UP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_LAMP_A() As String
            Get
                Return ResourceManager.GetString("CNT_LAMP_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_LAMP_ALM() As String
            Get
                Return ResourceManager.GetString("CNT_LAMP_ALM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_LAMP_C() As String
            Get
                Return ResourceManager.GetString("CNT_LAMP_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_LAMP_M() As String
            Get
                Return ResourceManager.GetString("CNT_LAMP_M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_LAMP_PF() As String
            Get
                Return ResourceManager.GetString("CNT_LAMP_PF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_LCD_LCD() As String
            Get
                Return ResourceManager.GetString("CNT_LCD_LCD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_PWR_PWR() As String
            Get
                Return ResourceManager.GetString("CNT_PWR_PWR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_PWRDW_PWRDW() As String
            Get
                Return ResourceManager.GetString("CNT_PWRDW_PWRDW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_TML_TML() As String
            Get
                Return ResourceManager.GetString("CNT_TML_TML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_1_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_1_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_1_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_1_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_1_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_1_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_1_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_1_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_1_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_1_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_1_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_1_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_2_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_2_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_2_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_2_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_2_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_2_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_2_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_2_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_2_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_2_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_2_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_2_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_3_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_3_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_3_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_3_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_3_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_3_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_3_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_3_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_3_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_3_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_3_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_3_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_4_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_4_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_4_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_4_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_4_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_4_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_4_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_4_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_4_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_4_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_4_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_4_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_5_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_5_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_5_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_5_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_5_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_5_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_5_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_5_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_5_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_5_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_5_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_5_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_6_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_6_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_6_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_6_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_6_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_6_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_6_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_6_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_6_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_6_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_6_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_6_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_7_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_7_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_7_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_7_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_7_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_7_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_7_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_7_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_7_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_7_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_7_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_7_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_8_0() As String
            Get
                Return ResourceManager.GetString("CNT_X_8_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_8_100() As String
            Get
                Return ResourceManager.GetString("CNT_X_8_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_8_25() As String
            Get
                Return ResourceManager.GetString("CNT_X_8_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_8_50() As String
            Get
                Return ResourceManager.GetString("CNT_X_8_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_8_75() As String
            Get
                Return ResourceManager.GetString("CNT_X_8_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_X_8_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_X_8_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_1_0() As String
            Get
                Return ResourceManager.GetString("CNT_Y_1_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_1_100() As String
            Get
                Return ResourceManager.GetString("CNT_Y_1_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_1_25() As String
            Get
                Return ResourceManager.GetString("CNT_Y_1_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_1_50() As String
            Get
                Return ResourceManager.GetString("CNT_Y_1_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_1_75() As String
            Get
                Return ResourceManager.GetString("CNT_Y_1_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_1_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_Y_1_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_2_0() As String
            Get
                Return ResourceManager.GetString("CNT_Y_2_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_2_100() As String
            Get
                Return ResourceManager.GetString("CNT_Y_2_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_2_25() As String
            Get
                Return ResourceManager.GetString("CNT_Y_2_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_2_50() As String
            Get
                Return ResourceManager.GetString("CNT_Y_2_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_2_75() As String
            Get
                Return ResourceManager.GetString("CNT_Y_2_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_2_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_Y_2_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_3_0() As String
            Get
                Return ResourceManager.GetString("CNT_Y_3_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_3_100() As String
            Get
                Return ResourceManager.GetString("CNT_Y_3_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_3_25() As String
            Get
                Return ResourceManager.GetString("CNT_Y_3_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_3_50() As String
            Get
                Return ResourceManager.GetString("CNT_Y_3_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_3_75() As String
            Get
                Return ResourceManager.GetString("CNT_Y_3_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_3_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_Y_3_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_4_0() As String
            Get
                Return ResourceManager.GetString("CNT_Y_4_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_4_100() As String
            Get
                Return ResourceManager.GetString("CNT_Y_4_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_4_25() As String
            Get
                Return ResourceManager.GetString("CNT_Y_4_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_4_50() As String
            Get
                Return ResourceManager.GetString("CNT_Y_4_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_4_75() As String
            Get
                Return ResourceManager.GetString("CNT_Y_4_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CNT_Y_4_JUGE() As String
            Get
                Return ResourceManager.GetString("CNT_Y_4_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property D_Cpu() As String
            Get
                Return ResourceManager.GetString("D_Cpu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DCUVersion() As String
            Get
                Return ResourceManager.GetString("DCUVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DeleteHS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ElectricValue() As String
            Get
                Return ResourceManager.GetString("ElectricValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXTENTION_CHECKDATA() As String
            Get
                Return ResourceManager.GetString("EXTENTION_CHECKDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXTENTION_PASTDATA() As String
            Get
                Return ResourceManager.GetString("EXTENTION_PASTDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Name() As String
            Get
                Return ResourceManager.GetString("File_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_DEFAULT_NAME() As String
            Get
                Return ResourceManager.GetString("FOLDER_DEFAULT_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_CUS() As String
            Get
                Return ResourceManager.GetString("GRP_CUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_DI() As String
            Get
                Return ResourceManager.GetString("GRP_DI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_DO() As String
            Get
                Return ResourceManager.GetString("GRP_DO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_EXT() As String
            Get
                Return ResourceManager.GetString("GRP_EXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_FAIL() As String
            Get
                Return ResourceManager.GetString("GRP_FAIL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_HMAN() As String
            Get
                Return ResourceManager.GetString("GRP_HMAN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_KEY() As String
            Get
                Return ResourceManager.GetString("GRP_KEY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_LAMP() As String
            Get
                Return ResourceManager.GetString("GRP_LAMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_LCD() As String
            Get
                Return ResourceManager.GetString("GRP_LCD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_PWR() As String
            Get
                Return ResourceManager.GetString("GRP_PWR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_PWRDW() As String
            Get
                Return ResourceManager.GetString("GRP_PWRDW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_TML() As String
            Get
                Return ResourceManager.GetString("GRP_TML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_X() As String
            Get
                Return ResourceManager.GetString("GRP_X", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GRP_Y() As String
            Get
                Return ResourceManager.GetString("GRP_Y", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Humidity() As String
            Get
                Return ResourceManager.GetString("Humidity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_FRONT_BLUE() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_FRONT_BLUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_FRONT_BRACK() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_FRONT_BRACK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_FRONT_GREEN() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_FRONT_GREEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_FRONT_RED() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_FRONT_RED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_FRONT_WHITE() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_FRONT_WHITE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_LAT_STRIPE_BRACK1() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_LAT_STRIPE_BRACK1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_LAT_STRIPE_BRACK2() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_LAT_STRIPE_BRACK2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_VER_STRIPE_BRACK1() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_VER_STRIPE_BRACK1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIST_LCD_VER_STRIPE_BRACK2() As String
            Get
                Return ResourceManager.GetString("LIST_LCD_VER_STRIPE_BRACK2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LocaleCheck_Comm() As String
            Get
                Return ResourceManager.GetString("LocaleCheck_Comm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LocaleCheck_FileOpen() As String
            Get
                Return ResourceManager.GetString("LocaleCheck_FileOpen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property M_Cpu() As String
            Get
                Return ResourceManager.GetString("M_Cpu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MCUVersion() As String
            Get
                Return ResourceManager.GetString("MCUVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Memo() As String
            Get
                Return ResourceManager.GetString("Memo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL() As String
            Get
                Return ResourceManager.GetString("MODEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_DO() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_DO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SAVE_CHK() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SAVE_CHK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SAVE_CHK_History() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SAVE_CHK_History", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_CUSTOM_NAME() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_CUSTOM_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Check_CheckDate() As String
            Get
                Return ResourceManager.GetString("Msg_Check_CheckDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_CheckManCheckDate() As String
            Get
                Return ResourceManager.GetString("Msg_CheckManCheckDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_CheckNon() As String
            Get
                Return ResourceManager.GetString("Msg_CheckNon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_DownLoadCheckErr() As String
            Get
                Return ResourceManager.GetString("Msg_DownLoadCheckErr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_DownLoadStop() As String
            Get
                Return ResourceManager.GetString("Msg_DownLoadStop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_EraseStop() As String
            Get
                Return ResourceManager.GetString("Msg_EraseStop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_BlackOutCheck() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_BlackOutCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CloseCheck() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CloseCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_COMMCONDITION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_COMMCONDITION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_ERASE_DATA() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_ERASE_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILEOUTPUT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILEOUTPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_KeyCheck() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_KeyCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_UPLOAD_AREA() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_UPLOAD_AREA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_UPLOAD_DATA() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_UPLOAD_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_ErrAdobe() As String
            Get
                Return ResourceManager.GetString("Msg_ErrAdobe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_ErrHelpFile() As String
            Get
                Return ResourceManager.GetString("Msg_ErrHelpFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ESCAPE_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_ESCAPE_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_TYPE_ERR_1ck() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_TYPE_ERR_1ck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_TYPE_ERR_2ck() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_TYPE_ERR_2ck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_ERASE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_ERASE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_ReCheck() As String
            Get
                Return ResourceManager.GetString("Msg_ReCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE_CHECKDATA() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE_CHECKDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE_PASTDATA() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE_PASTDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OperationTime() As String
            Get
                Return ResourceManager.GetString("OperationTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_1() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_10() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_2() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_3() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_4() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_5() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_6() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_7() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_8() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_CUS_9() As String
            Get
                Return ResourceManager.GetString("PRC_CUS_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_1() As String
            Get
                Return ResourceManager.GetString("PRC_DI_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_10() As String
            Get
                Return ResourceManager.GetString("PRC_DI_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_2() As String
            Get
                Return ResourceManager.GetString("PRC_DI_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_3() As String
            Get
                Return ResourceManager.GetString("PRC_DI_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_4() As String
            Get
                Return ResourceManager.GetString("PRC_DI_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_5() As String
            Get
                Return ResourceManager.GetString("PRC_DI_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_6() As String
            Get
                Return ResourceManager.GetString("PRC_DI_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_7() As String
            Get
                Return ResourceManager.GetString("PRC_DI_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_8() As String
            Get
                Return ResourceManager.GetString("PRC_DI_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DI_9() As String
            Get
                Return ResourceManager.GetString("PRC_DI_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_1() As String
            Get
                Return ResourceManager.GetString("PRC_DO_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_10() As String
            Get
                Return ResourceManager.GetString("PRC_DO_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_2() As String
            Get
                Return ResourceManager.GetString("PRC_DO_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_3() As String
            Get
                Return ResourceManager.GetString("PRC_DO_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_4() As String
            Get
                Return ResourceManager.GetString("PRC_DO_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_5() As String
            Get
                Return ResourceManager.GetString("PRC_DO_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_6() As String
            Get
                Return ResourceManager.GetString("PRC_DO_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_7() As String
            Get
                Return ResourceManager.GetString("PRC_DO_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_8() As String
            Get
                Return ResourceManager.GetString("PRC_DO_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_DO_9() As String
            Get
                Return ResourceManager.GetString("PRC_DO_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_EXT_EXT() As String
            Get
                Return ResourceManager.GetString("PRC_EXT_EXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_FAIL_DCU() As String
            Get
                Return ResourceManager.GetString("PRC_FAIL_DCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_FAIL_MCU() As String
            Get
                Return ResourceManager.GetString("PRC_FAIL_MCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_HMAN_B() As String
            Get
                Return ResourceManager.GetString("PRC_HMAN_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_HMAN_V() As String
            Get
                Return ResourceManager.GetString("PRC_HMAN_V", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_A() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_C() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_DW() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_DW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_LF() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_LF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_M() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_PF() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_PF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_PG() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_PG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_RH() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_RH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_SH() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_SH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_KEY_UP() As String
            Get
                Return ResourceManager.GetString("PRC_KEY_UP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_LAMP_A() As String
            Get
                Return ResourceManager.GetString("PRC_LAMP_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_LAMP_ALM() As String
            Get
                Return ResourceManager.GetString("PRC_LAMP_ALM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_LAMP_C() As String
            Get
                Return ResourceManager.GetString("PRC_LAMP_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_LAMP_M() As String
            Get
                Return ResourceManager.GetString("PRC_LAMP_M", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_LAMP_PF() As String
            Get
                Return ResourceManager.GetString("PRC_LAMP_PF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_LCD_LCD() As String
            Get
                Return ResourceManager.GetString("PRC_LCD_LCD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_PWR_PWR() As String
            Get
                Return ResourceManager.GetString("PRC_PWR_PWR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_PWRDW_PWRDW() As String
            Get
                Return ResourceManager.GetString("PRC_PWRDW_PWRDW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_TML_TML() As String
            Get
                Return ResourceManager.GetString("PRC_TML_TML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_1_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_1_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_1_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_1_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_1_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_1_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_1_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_1_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_1_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_1_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_1_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_1_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_2_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_2_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_2_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_2_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_2_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_2_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_2_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_2_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_2_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_2_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_2_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_2_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_3_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_3_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_3_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_3_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_3_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_3_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_3_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_3_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_3_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_3_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_3_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_3_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_4_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_4_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_4_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_4_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_4_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_4_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_4_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_4_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_4_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_4_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_4_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_4_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_5_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_5_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_5_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_5_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_5_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_5_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_5_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_5_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_5_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_5_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_5_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_5_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_6_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_6_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_6_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_6_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_6_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_6_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_6_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_6_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_6_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_6_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_6_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_6_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_7_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_7_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_7_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_7_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_7_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_7_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_7_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_7_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_7_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_7_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_7_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_7_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_8_0() As String
            Get
                Return ResourceManager.GetString("PRC_X_8_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_8_100() As String
            Get
                Return ResourceManager.GetString("PRC_X_8_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_8_25() As String
            Get
                Return ResourceManager.GetString("PRC_X_8_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_8_50() As String
            Get
                Return ResourceManager.GetString("PRC_X_8_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_8_75() As String
            Get
                Return ResourceManager.GetString("PRC_X_8_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_X_8_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_X_8_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_1_0() As String
            Get
                Return ResourceManager.GetString("PRC_Y_1_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_1_100() As String
            Get
                Return ResourceManager.GetString("PRC_Y_1_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_1_25() As String
            Get
                Return ResourceManager.GetString("PRC_Y_1_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_1_50() As String
            Get
                Return ResourceManager.GetString("PRC_Y_1_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_1_75() As String
            Get
                Return ResourceManager.GetString("PRC_Y_1_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_1_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_Y_1_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_2_0() As String
            Get
                Return ResourceManager.GetString("PRC_Y_2_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_2_100() As String
            Get
                Return ResourceManager.GetString("PRC_Y_2_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_2_25() As String
            Get
                Return ResourceManager.GetString("PRC_Y_2_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_2_50() As String
            Get
                Return ResourceManager.GetString("PRC_Y_2_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_2_75() As String
            Get
                Return ResourceManager.GetString("PRC_Y_2_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_2_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_Y_2_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_3_0() As String
            Get
                Return ResourceManager.GetString("PRC_Y_3_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_3_100() As String
            Get
                Return ResourceManager.GetString("PRC_Y_3_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_3_25() As String
            Get
                Return ResourceManager.GetString("PRC_Y_3_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_3_50() As String
            Get
                Return ResourceManager.GetString("PRC_Y_3_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_3_75() As String
            Get
                Return ResourceManager.GetString("PRC_Y_3_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_3_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_Y_3_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_4_0() As String
            Get
                Return ResourceManager.GetString("PRC_Y_4_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_4_100() As String
            Get
                Return ResourceManager.GetString("PRC_Y_4_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_4_25() As String
            Get
                Return ResourceManager.GetString("PRC_Y_4_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_4_50() As String
            Get
                Return ResourceManager.GetString("PRC_Y_4_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_4_75() As String
            Get
                Return ResourceManager.GetString("PRC_Y_4_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRC_Y_4_JUGE() As String
            Get
                Return ResourceManager.GetString("PRC_Y_4_JUGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTED_BY() As String
            Get
                Return ResourceManager.GetString("PRINTED_BY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPreview() As String
            Get
                Return ResourceManager.GetString("PrintPreview", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProductVersion() As String
            Get
                Return ResourceManager.GetString("ProductVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SerialNo() As String
            Get
                Return ResourceManager.GetString("SerialNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupportFileName() As String
            Get
                Return ResourceManager.GetString("SupportFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupportHelpTitle() As String
            Get
                Return ResourceManager.GetString("SupportHelpTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tag1() As String
            Get
                Return ResourceManager.GetString("Tag1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Tag2() As String
            Get
                Return ResourceManager.GetString("Tag2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Temperature() As String
            Get
                Return ResourceManager.GetString("Temperature", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VoltageValue() As String
            Get
                Return ResourceManager.GetString("VoltageValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_CHECK_FILE() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_CHECK_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_PAST_FILE() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_PAST_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Y3TP() As String
            Get
                Return ResourceManager.GetString("Y3TP", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
