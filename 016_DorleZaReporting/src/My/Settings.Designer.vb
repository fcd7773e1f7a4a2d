Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.3.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=DorleZa;Integrated Security=True")>  _
        Public ReadOnly Property DorleZaConnectionString() As String
            Get
                Return CType(Me("DorleZaConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=DorleZa;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property DorleZaConnectionString1() As String
            Get
                Return CType(Me("DorleZaConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=DorleZa;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property DorleZaConnectionString2() As String
            Get
                Return CType(Me("DorleZaConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=DorleZa;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property DorleZaConnectionString3() As String
            Get
                Return CType(Me("DorleZaConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=DorleZa;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property DorleZaConnectionString4() As String
            Get
                Return CType(Me("DorleZaConnectionString4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=DorleZa;Integrated Security=True")>  _
        Public ReadOnly Property DorleZaSeb() As String
            Get
                Return CType(Me("DorleZaSeb"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_PackingStation;Integrated Security=True")>  _
        Public ReadOnly Property FPM_PackingStationConnectionString() As String
            Get
                Return CType(Me("FPM_PackingStationConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost03.example\SQL2014;Initial Catalog=FPMultiPS2016;Integrated Security=True")>  _
        Public ReadOnly Property FPMultiPS2016ConnectionString() As String
            Get
                Return CType(Me("FPMultiPS2016ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost04.example\SQL2014;Initial Catalog=""DorleZa - PS"";User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property DorleZa___PSConnectionString() As String
            Get
                Return CType(Me("DorleZa___PSConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost03.example\SQL2014;Initial Catalog=FPMultiPS2016;Integrated Security=True")>  _
        Public ReadOnly Property FPMultiPS2016ConnectionString1() As String
            Get
                Return CType(Me("FPMultiPS2016ConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_WELREVAN;Integrated Security=True")>  _
        Public ReadOnly Property FPM_WELREVANConnectionString() As String
            Get
                Return CType(Me("FPM_WELREVANConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=FPM_WELREVAN;Integrated Security=True")>  _
        Public ReadOnly Property FPM_WELREVANConnectionString1() As String
            Get
                Return CType(Me("FPM_WELREVANConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=FPM_Evrenex;Integrated Security=True")>  _
        Public ReadOnly Property FPM_EvrenexConnectionString() As String
            Get
                Return CType(Me("FPM_EvrenexConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=FPM_Evrenex;Integrated Security=True")>  _
        Public ReadOnly Property FPMultiPackingStationConnectionString() As String
            Get
                Return CType(Me("FPMultiPackingStationConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost04.example\SQL2014;Initial Catalog=PS;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property PSConnectionString() As String
            Get
                Return CType(Me("PSConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost04.example\SQL2014;Initial Catalog=FPMultiVeldeRix;Integrated Security=True")>  _
        Public ReadOnly Property FPMultiVeldeRixConnectionString() As String
            Get
                Return CType(Me("FPMultiVeldeRixConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost04.example\SQL2014;Initial Catalog=DorleZa2016;Integrated Security=True")>  _
        Public ReadOnly Property DorleZa2016ConnectionString() As String
            Get
                Return CType(Me("DorleZa2016ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost06.example\SQL2016;Initial Catalog=FreshPackMulti2017_TallaRiaEVRETO;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2016_VeldeRixConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2016_VeldeRixConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=FPM_Dorrotia;Integrated Security=True")>  _
        Public ReadOnly Property FPM_DorrotiaConnectionString() As String
            Get
                Return CType(Me("FPM_DorrotiaConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=SebFPMultiPS_2016;Integrated Security=True")>  _
        Public ReadOnly Property SebFPMultiPS_2016ConnectionString() As String
            Get
                Return CType(Me("SebFPMultiPS_2016ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_Dorrotia;Integrated Security=True")>  _
        Public ReadOnly Property FPM_DorrotiaConnectionString1() As String
            Get
                Return CType(Me("FPM_DorrotiaConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=DorleZa_BRADANOR;Integrated Security=True")>  _
        Public ReadOnly Property DorleZa_BRADANORConnectionString() As String
            Get
                Return CType(Me("DorleZa_BRADANORConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost08.example\SQL2016;Initial Catalog=FreshPackMulti2016_Evrenex;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2016_EvrenexConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2016_EvrenexConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=FreshPackMulti;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMultiConnectionString() As String
            Get
                Return CType(Me("FreshPackMultiConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost06.example\SQL2016;Initial Catalog=FreshPackMulti2017_TallaRiaEVRETO;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti_BRADANORConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti_BRADANORConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=SebFPMultiBRADANOR_2016;Integrated Security=True")>  _
        Public ReadOnly Property SebFPMultiBRADANOR_2016ConnectionString() As String
            Get
                Return CType(Me("SebFPMultiBRADANOR_2016ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost09.example\SQL2016;Initial Catalog=""DorleZa - BRADANOR"";Integrated Security=True;Pooling=False")>  _
        Public ReadOnly Property DorleZa___BRADANORConnectionString() As String
            Get
                Return CType(Me("DorleZa___BRADANORConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost08.example\SQL2016;Initial Catalog=FreshPackMulti2016_Evrenex;Persist Security Info=True;User ID=sa;Password=YOUR_PASSWORD")>  _
        Public ReadOnly Property FreshPackMulti2016_EvrenexConnectionString1() As String
            Get
                Return CType(Me("FreshPackMulti2016_EvrenexConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_Garnevik;Integrated Security=True")>  _
        Public ReadOnly Property FPM_GarnevikConnectionString() As String
            Get
                Return CType(Me("FPM_GarnevikConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Integrated Security=True")>  _
        Public ReadOnly Property ConnectionString() As String
            Get
                Return CType(Me("ConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost10.example\SQL2019;Initial Catalog=FPM_1060;Integrated Security=True")>  _
        Public ReadOnly Property SelviNexConnectionString() As String
            Get
                Return CType(Me("SelviNexConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost08.example\SQL2016;Initial Catalog=FreshPackMulti2016_PS;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2016_PSConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2016_PSConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost06.example\SQL2016;Initial Catalog=FreshPackMulti2017_VeldeRix;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2017_VeldeRixConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2017_VeldeRixConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=FreshPackMulti_BRADANOR;Integrated Security=True")>  _
        Public ReadOnly Property Elvenex_BRADANOR_Connection() As String
            Get
                Return CType(Me("Elvenex_BRADANOR_Connection"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=FPM_BRADANOR;Integrated Security=True")>  _
        Public ReadOnly Property Elvenex_FPM_BRADANOR() As String
            Get
                Return CType(Me("Elvenex_FPM_BRADANOR"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=VeldeRix;Integrated Security=True")>  _
        Public ReadOnly Property AlnenixVeldeRix() As String
            Get
                Return CType(Me("AlnenixVeldeRix"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_TalviTra;Integrated Security=True")>  _
        Public ReadOnly Property FPM_TalviTraConnectionString() As String
            Get
                Return CType(Me("FPM_TalviTraConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=FPM_EVRETO;Integrated Security=True")>  _
        Public ReadOnly Property Elvenex_FPM_EVRETO() As String
            Get
                Return CType(Me("Elvenex_FPM_EVRETO"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=""MELRILOR Multi"";Integrated Security=True")>  _
        Public ReadOnly Property Elvenex_MELRILOR() As String
            Get
                Return CType(Me("Elvenex_MELRILOR"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=FPM_OBVARO;Integrated Security=True")>  _
        Public ReadOnly Property FPM_OBVAROConnectionString() As String
            Get
                Return CType(Me("FPM_OBVAROConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=VeldeRix;Integrated Security=True")>  _
        Public ReadOnly Property VeldeRixConnectionString() As String
            Get
                Return CType(Me("VeldeRixConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_DorbeRel;Integrated Security=True")>  _
        Public ReadOnly Property FPM_DorbeRelConnectionString() As String
            Get
                Return CType(Me("FPM_DorbeRelConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_TelriLin;Integrated Security=True")>  _
        Public ReadOnly Property FPM_TelriLinConnectionString() As String
            Get
                Return CType(Me("FPM_TelriLinConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost06.example\SQL2016;Initial Catalog=FreshPackMulti2017_TallaRiaEVRETO;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2017_TallaRiaEVRETOConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2017_TallaRiaEVRETOConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_Zendarixs;Integrated Security=True")>  _
        Public ReadOnly Property FPM_ZendarixsConnectionString() As String
            Get
                Return CType(Me("FPM_ZendarixsConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=FPM-VeldeRix;Integrated Security=True")>  _
        Public ReadOnly Property Alnenix_VeldeRix() As String
            Get
                Return CType(Me("Alnenix_VeldeRix"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=FPM_Onions;Integrated Security=True")>  _
        Public ReadOnly Property FPM_OnionsConnectionString() As String
            Get
                Return CType(Me("FPM_OnionsConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost02.example\MSSQLSERVER14;Initial Catalog=FPM_OBVARO;Integrated Security=True")>  _
        Public ReadOnly Property FPM_OBVAROConnectionString1() As String
            Get
                Return CType(Me("FPM_OBVAROConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost05.example\SQL2016;Initial Catalog=Evrenex;Integrated Security=True")>  _
        Public ReadOnly Property AlnenixEvrenex() As String
            Get
                Return CType(Me("AlnenixEvrenex"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost07.example\SQL2016;Initial Catalog=FPM_Chickens;Integrated Security=True")>  _
        Public ReadOnly Property FPM_ChickensConnectionString() As String
            Get
                Return CType(Me("FPM_ChickensConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost06.example\SQL2016;Initial Catalog=FreshPackMulti2018_DorviVia;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2018_DorviViaConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2018_DorviViaConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost11.example\SQL2016;Initial Catalog=""FreshPackMulti - VelvaTra"";Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti___VelvaTraConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti___VelvaTraConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost09.example\SQL2016;Initial Catalog=""FreshPackMulti - BRADANOR"";Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti___BRADANORConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti___BRADANORConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost06.example\SQL2016;Initial Catalog=FreshPackMulti2018_TelriLin;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2018_TelriLinConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2018_TelriLinConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost06.example\SQL2016;Initial Catalog=FreshPackMulti2017_Evrenex;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti2017_EvrenexConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti2017_EvrenexConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost12.example\SQL2016;Initial Catalog=FreshPackMulti;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMultiConnectionString1() As String
            Get
                Return CType(Me("FreshPackMultiConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost13.example\SQL2017;Initial Catalog=FPM_Zaltatix;Integrated Security=True")>  _
        Public ReadOnly Property FPM_ZaltatixConnectionString() As String
            Get
                Return CType(Me("FPM_ZaltatixConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost13.example\SQL2017;Initial Catalog=FPM_PridaRo;Integrated Security=True")>  _
        Public ReadOnly Property FPM_PridaRoConnectionString() As String
            Get
                Return CType(Me("FPM_PridaRoConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost13.example\SQL2017;Initial Catalog=FPM_Onions;Integrated Security=True")>  _
        Public ReadOnly Property FPM_OnionsConnectionString1() As String
            Get
                Return CType(Me("FPM_OnionsConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=FreshPackSELRETOR_UAT_US;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMultiConnectionString2() As String
            Get
                Return CType(Me("FreshPackMultiConnectionString2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost13.example\SQL2017;Initial Catalog=FPM_BelneFen;Integrated Security=True")>  _
        Public ReadOnly Property FPM_BelneFenConnectionString() As String
            Get
                Return CType(Me("FPM_BelneFenConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost11.example\SQL2016;Initial Catalog=""FreshPackMulti - Braronor"";Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti___BraronorConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti___BraronorConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost14.example\SQL2017;Initial Catalog=FPM_BelneFen;Integrated Security=True")>  _
        Public ReadOnly Property FPM_BelneFenConnectionString1() As String
            Get
                Return CType(Me("FPM_BelneFenConnectionString1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost15.example\SQL2016;Initial Catalog=FPM-DorbeRel;Integrated Security=True")>  _
        Public ReadOnly Property AlnenixFPM_DorbeRelConnection() As String
            Get
                Return CType(Me("AlnenixFPM_DorbeRelConnection"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost14.example\SQL2017;Initial Catalog=FPM_VeldeRix;Integrated Security=True")>  _
        Public ReadOnly Property FPM_VeldeRixConnectionString() As String
            Get
                Return CType(Me("FPM_VeldeRixConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost14.example\SQL2019;Initial Catalog=FPM_Priest;Integrated Security=True")>  _
        Public ReadOnly Property FPM_PriestConnectionString() As String
            Get
                Return CType(Me("FPM_PriestConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost14.example\SQL2017;Initial Catalog=FPM_Braronor;Integrated Security=True")>  _
        Public ReadOnly Property FPM_BraronorConnectionString() As String
            Get
                Return CType(Me("FPM_BraronorConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost12.example\SQL2018;Initial Catalog=FreshPackMulti;Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMultiConnectionString3() As String
            Get
                Return CType(Me("FreshPackMultiConnectionString3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost16.example;Initial Catalog=FPM_SELRETOR_SYNC;Integrated Security=True")>  _
        Public ReadOnly Property FPM_SELRETOR_SYNCConnectionString() As String
            Get
                Return CType(Me("FPM_SELRETOR_SYNCConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost15.example\SQL2019;Initial Catalog=FPM-Ixvinix;Integrated Security=True")>  _
        Public ReadOnly Property Alnenix_FPM_IxvinixConnectionString() As String
            Get
                Return CType(Me("Alnenix_FPM_IxvinixConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=DorleZa;Integrated Security=True;Persist Security Info=True")>  _
        Public ReadOnly Property FPM_DorrotiaNAConnectionString() As String
            Get
                Return CType(Me("FPM_DorrotiaNAConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost01.example\SQL2019;Initial Catalog=FreshPackMulti_RICE2;Integrated Security=True")>  _
        Public ReadOnly Property VALNETRO_Rice() As String
            Get
                Return CType(Me("VALNETRO_Rice"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=sqlhost14.example\SQL2019;Initial Catalog=""FreshPackMulti - Rice"";Integrated Security=True")>  _
        Public ReadOnly Property FreshPackMulti___RiceConnectionString() As String
            Get
                Return CType(Me("FreshPackMulti___RiceConnectionString"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.DorleZa.Reporting.My.MySettings
            Get
                Return Global.DorleZa.Reporting.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
