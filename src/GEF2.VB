Module Gef2

    Declare Function read_gef Lib "gef2.dll" (ByVal filename As String) As Integer
    Declare Function write_gef Lib "gef2.dll" (ByVal filename As String) As Integer

    Declare Function init_gef Lib "gef2.dll" () As Integer
    Declare Sub init_gef_for_editing Lib "gef2.dll" (ByVal num_cols As Integer, ByVal num_scans As Integer)
    Declare Function init_gef_general Lib "gef2.dll" (ByVal num_cols As Integer, ByVal num_scans As Integer) As Integer
    Declare Function free_gef Lib "gef2.dll" () As Integer

    Declare Sub set_data Lib "gef2.dll" (ByVal col As Integer, ByVal scan As Integer, ByVal value As Double)
    Declare Function get_data Lib "gef2.dll" (ByVal col As Integer, ByVal scan As Integer) As Double

    Declare Sub set_gefid Lib "gef2.dll" (ByVal Release As Integer, ByVal Version As Integer, ByVal Update As Integer)
    Declare Sub set_fileowner Lib "gef2.dll" (ByVal Fileowner As String)
    Declare Sub set_filedate Lib "gef2.dll" (ByVal Yyyy As Integer, ByVal Mm As Integer, ByVal Dd As Integer)
    Declare Sub set_projectid Lib "gef2.dll" (ByVal [Type] As String, ByVal Number As String, ByVal Subproj As String)
    Declare Sub set_column Lib "gef2.dll" (ByVal Column As Integer)
    Declare Sub set_columninfo Lib "gef2.dll" (ByVal Column As Integer, ByVal Unit As String, ByVal Quentity As String, ByVal Qnumber As Integer)
    Declare Sub set_analysiscode Lib "gef2.dll" (ByVal Code As String, ByVal Release As Integer, ByVal Version As Integer, ByVal Update As Integer, ByVal Reference As String)
    Declare Sub set_analysistext Lib "gef2.dll" (ByVal Index As Integer, ByVal Text As String, ByVal Information As String)
    Declare Sub set_analysisvar Lib "gef2.dll" (ByVal Index As Integer, ByVal Value As Single, ByVal Unit As String, ByVal Quantity As String)
    Declare Sub set_filingcode Lib "gef2.dll" (ByVal Code As String, ByVal Release As Integer, ByVal Version As Integer, ByVal Update As Integer, ByVal Reference As String)
    Declare Sub set_filingtext Lib "gef2.dll" (ByVal Index As Integer, ByVal Text As String, ByVal Information As String)
    Declare Sub set_filingvar Lib "gef2.dll" (ByVal Index As Integer, ByVal Value As Single, ByVal Unit As String, ByVal Quantity As String)
    Declare Sub set_companyid Lib "gef2.dll" (ByVal Name As String, ByVal Taxcode As String, ByVal CountryID As Integer)
    Declare Sub set_comment Lib "gef2.dll" (ByVal comment As String)
    Declare Sub set_dataformat Lib "gef2.dll" (ByVal [Type] As String)
    Declare Sub set_datatype Lib "gef2.dll" (ByVal [Type] As String)
    Declare Sub set_firstscan Lib "gef2.dll" (ByVal Rownumber As Integer)
    Declare Sub set_columnamplifier Lib "gef2.dll" (ByVal Column As Integer, ByVal Offset As Single, ByVal Amplification As Single, ByVal Startrow As Integer, ByVal Endrow As Integer, ByVal Unit As String)
    Declare Sub set_columnvoid Lib "gef2.dll" (ByVal Column As Integer, ByVal Value As Double)
    Declare Sub set_columnminmax Lib "gef2.dll" (ByVal Column As Integer, ByVal Min As Double, ByVal Max As Double)
    Declare Sub set_columnoffset Lib "gef2.dll" (ByVal Column As Integer, ByVal Row As Integer, ByVal Value As Double)
    Declare Sub set_columnseparator Lib "gef2.dll" (ByVal Character As Byte)
    Declare Sub set_columntext Lib "gef2.dll" (ByVal State As Integer, ByVal Remarks As String)
    Declare Sub set_columnpowersupply Lib "gef2.dll" (ByVal Column As Integer, ByVal Offset As Single, ByVal Amplification As Single, ByVal Columnpowersupply As Integer, ByVal Unit As String)
    Declare Sub set_lastscan Lib "gef2.dll" (ByVal Rownumber As Integer)
    Declare Sub set_xyid Lib "gef2.dll" (ByVal MapID As Integer, ByVal X As Double, ByVal Y As Double, ByVal Epsx As Double, ByVal Epsy As Double)
    Declare Sub set_zid Lib "gef2.dll" (ByVal ReferenceID As Integer, ByVal Z As Double, ByVal Epsz As Double)
    Declare Sub set_measurementcode Lib "gef2.dll" (ByVal Code As String, ByVal Release As Integer, ByVal Version As Integer, ByVal Update As Integer, ByVal Reference As String)
    Declare Sub set_measurementtext Lib "gef2.dll" (ByVal Index As Integer, ByVal Text As String, ByVal Information As String)
    Declare Sub set_measurementvar Lib "gef2.dll" (ByVal Index As Integer, ByVal Value As Single, ByVal Unit As String, ByVal Quantity As String)
    Declare Sub set_specimencode Lib "gef2.dll" (ByVal Code As String, ByVal Release As Integer, ByVal Version As Integer, ByVal Update As Integer, ByVal Reference As String)
    Declare Sub set_specimentext Lib "gef2.dll" (ByVal Index As Integer, ByVal Text As String, ByVal Information As String)
    Declare Sub set_specimenvar Lib "gef2.dll" (ByVal Index As Integer, ByVal Value As Single, ByVal Unit As String, ByVal Quantity As String)
    Declare Sub set_objectid Lib "gef2.dll" (ByVal Value As Integer)
    Declare Sub set_equipment Lib "gef2.dll" (ByVal Text As String)
    Declare Sub set_procedurecode Lib "gef2.dll" (ByVal Code As String, ByVal Release As Integer, ByVal Version As Integer, ByVal Update As Integer, ByVal Reference As String)
    Declare Sub set_testid Lib "gef2.dll" (ByVal TestID As String)
    Declare Sub set_projectname Lib "gef2.dll" (ByVal Projectname As String)
    Declare Sub set_reportcode Lib "gef2.dll" (ByVal Code As String, ByVal Release As Integer, ByVal Version As Integer, ByVal Update As Integer, ByVal Reference As String)
    Declare Sub set_reporttext Lib "gef2.dll" (ByVal Index As Integer, ByVal Text As String, ByVal Information As String)
    Declare Sub set_reportvar Lib "gef2.dll" (ByVal Index As Integer, ByVal Value As Single, ByVal Unit As String, ByVal Quantity As String)
    Declare Sub set_reportdataformat Lib "gef2.dll" (ByVal Layout As String)
    Declare Sub set_recordseparator Lib "gef2.dll" (ByVal Character As Byte)
    Declare Sub set_scantime Lib "gef2.dll" (ByVal Index As Integer, ByVal Value As Single, ByVal Startrow As Integer)
    Declare Sub set_startdate Lib "gef2.dll" (ByVal Yyyy As Integer, ByVal Mm As Integer, ByVal Dd As Integer)
    Declare Sub set_starttime Lib "gef2.dll" (ByVal Hour As Integer, ByVal Min As Integer, ByVal Sec As Single)

    Declare Sub set_structuretext Lib "gef2.dll" (ByVal Type1 As String, ByVal Type2 As String, ByVal Type3 As String, ByVal Type4 As String, ByVal Type5 As String, ByVal Type6 As String, ByVal Type7 As String, ByVal Type8 As String, ByVal Type9 As String)
    Declare Sub set_structureType Lib "gef2.dll" (ByVal Type1 As String, ByVal Type2 As String, ByVal Type3 As String, ByVal Type4 As String, ByVal Type5 As String, ByVal Type6 As String, ByVal Type7 As String, ByVal Type8 As String, ByVal Type9 As String)

    Declare Sub set_os Lib "gef2.dll" (ByVal [Type] As String)
    Declare Sub set_language Lib "gef2.dll" (ByVal Language As String)
    Declare Sub set_timecolumn Lib "gef2.dll" (ByVal Column As Integer, ByVal Timecode As Integer, ByVal Unit As String)

    ' getters GEF file
    Declare Function get_gefid_flag Lib "gef2.dll" () As Integer
    Declare Function get_gefid_release Lib "gef2.dll" () As Integer
    Declare Function get_gefid_versie Lib "gef2.dll" () As Integer
    Declare Function get_gefid_update Lib "gef2.dll" () As Integer
    Declare Function get_fileowner_flag Lib "gef2.dll" () As Integer
    Declare Function get_fileowner Lib "gef2.dll" () As String
    Declare Function get_filedate_flag Lib "gef2.dll" () As Integer
    Declare Function get_filedate_jaar Lib "gef2.dll" () As Integer
    Declare Function get_filedate_maand Lib "gef2.dll" () As Integer
    Declare Function get_filedate_dag Lib "gef2.dll" () As Integer
    Declare Function get_projectid_flag Lib "gef2.dll" () As Integer
    Declare Function get_projectid_type Lib "gef2.dll" () As String
    Declare Function get_projectid_nummer Lib "gef2.dll" () As String
    Declare Function get_projectid_subproject Lib "gef2.dll" () As String
    Declare Function get_column_flag Lib "gef2.dll" () As Integer
    Declare Function get_column Lib "gef2.dll" () As Integer
    Declare Function get_columninfo_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columninfo_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_columninfo_grootheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_columninfo_nummer Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_analysiscode_flag Lib "gef2.dll" () As Integer
    Declare Function get_analysiscode_code Lib "gef2.dll" () As String
    Declare Function get_analysiscode_release Lib "gef2.dll" () As Integer
    Declare Function get_analysiscode_versie Lib "gef2.dll" () As Integer
    Declare Function get_analysiscode_update Lib "gef2.dll" () As Integer
    Declare Function get_analysiscode_isoref Lib "gef2.dll" () As String
    Declare Function get_analysistext_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_analysistext_tekst Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_analysistext_toelichting Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_analysisvar_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_analysisvar_waarde Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_analysisvar_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_analysisvar_grootheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_filingcode_flag Lib "gef2.dll" () As Integer
    Declare Function get_filingcode_code Lib "gef2.dll" () As String
    Declare Function get_filingcode_release Lib "gef2.dll" () As Integer
    Declare Function get_filingcode_versie Lib "gef2.dll" () As Integer
    Declare Function get_filingcode_update Lib "gef2.dll" () As Integer
    Declare Function get_filingcode_isoref Lib "gef2.dll" () As String
    Declare Function get_filingtext_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_filingtext_tekst Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_filingtext_toelichting Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_filingvar_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_filingvar_waarde Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_filingvar_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_filingvar_grootheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_companyid_flag Lib "gef2.dll" () As Integer
    Declare Function get_companyid_naam Lib "gef2.dll" () As String
    Declare Function get_companyid_nummer Lib "gef2.dll" () As String
    Declare Function get_companyid_landcode Lib "gef2.dll" () As Integer
    Declare Function get_comment_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_comment Lib "gef2.dll" (ByVal nr As Integer) As String

    Declare Function get_dataformat_flag Lib "gef2.dll" () As Integer
    Declare Function get_dataformat Lib "gef2.dll" () As String
    Declare Function get_datatype_flag Lib "gef2.dll" () As Integer
    Declare Function get_datatype Lib "gef2.dll" () As String
    Declare Function get_firstscan_flag Lib "gef2.dll" () As Integer
    Declare Function get_firstscan Lib "gef2.dll" () As Integer
    Declare Function get_columnamplifier_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnamplifier_nulstand Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_columnamplifier_versterking Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_columnamplifier_beginscan Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnamplifier_eindscan Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnamplifier_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_columnvoid_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnvoid Lib "gef2.dll" (ByVal nr As Integer) As Double
    Declare Function get_columnminmax_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnminmax_min Lib "gef2.dll" (ByVal nr As Integer) As Double
    Declare Function get_columnminmax_max Lib "gef2.dll" (ByVal nr As Integer) As Double
    Declare Function get_columnoffset_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnoffset_scan Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnoffset_waarde Lib "gef2.dll" (ByVal nr As Integer) As Double
    Declare Function get_columnseperator_flag Lib "gef2.dll" () As Integer
    Declare Function get_columnseperator Lib "gef2.dll" () As Byte

    Declare Function get_columnseparator_flag Lib "gef2.dll" () As Integer
    Declare Function get_columnseparator Lib "gef2.dll" () As Byte

    Declare Function get_columntext_flag Lib "gef2.dll" () As Integer
    Declare Function get_columntext_schakelaar Lib "gef2.dll" () As Integer
    Declare Function get_columntext_tekst Lib "gef2.dll" () As String
    Declare Function get_columnpowersupply_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnpowersupply_offset Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_columnpowersupply_versterking Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_columnpowersupply_voedingskolom Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_columnpowersupply_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_lastscan_flag Lib "gef2.dll" () As Integer
    Declare Function get_lastscan Lib "gef2.dll" () As Integer
    Declare Function get_xyid_flag Lib "gef2.dll" () As Integer
    Declare Function get_xyid_kaarttype Lib "gef2.dll" () As Integer
    Declare Function get_xyid_x Lib "gef2.dll" () As Double
    Declare Function get_xyid_y Lib "gef2.dll" () As Double
    Declare Function get_xyid_epsx Lib "gef2.dll" () As Double
    Declare Function get_xyid_epsy Lib "gef2.dll" () As Double
    Declare Function get_zid_hoogtetype_flag Lib "gef2.dll" () As Integer
    Declare Function get_zid_flag Lib "gef2.dll" () As Integer
    Declare Function get_zid_hoogtetype Lib "gef2.dll" () As Integer
    Declare Function get_zid_z Lib "gef2.dll" () As Double
    Declare Function get_zid_epsz Lib "gef2.dll" () As Double
    Declare Function get_measurementcode_flag Lib "gef2.dll" () As Integer
    Declare Function get_measurementcode_code Lib "gef2.dll" () As String
    Declare Function get_measurementcode_release Lib "gef2.dll" () As Integer
    Declare Function get_measurementcode_versie Lib "gef2.dll" () As Integer
    Declare Function get_measurementcode_update Lib "gef2.dll" () As Integer
    Declare Function get_measurementcode_isoref Lib "gef2.dll" () As String
    Declare Function get_measurementtext_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_measurementtext_tekst Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_measurementtext_toelichting Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_measurementvar_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_measurementvar_waarde Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_measurementvar_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_measurementvar_grootheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_specimencode_flag Lib "gef2.dll" () As Integer
    Declare Function get_specimencode_code Lib "gef2.dll" () As String
    Declare Function get_specimencode_release Lib "gef2.dll" () As Integer
    Declare Function get_specimencode_versie Lib "gef2.dll" () As Integer
    Declare Function get_specimencode_update Lib "gef2.dll" () As Integer
    Declare Function get_specimencode_isoref Lib "gef2.dll" () As String
    Declare Function get_specimentext_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_specimentext_tekst Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_specimentext_toelichting Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_specimenvar_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_specimenvar_waarde Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_specimenvar_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_specimenvar_grootheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_objectid_flag Lib "gef2.dll" () As Integer
    Declare Function get_objectid Lib "gef2.dll" () As Integer
    Declare Function get_equipment_flag Lib "gef2.dll" () As Integer
    Declare Function get_equipment Lib "gef2.dll" () As String
    Declare Function get_procedurecode_flag Lib "gef2.dll" () As Integer
    Declare Function get_procedurecode_code Lib "gef2.dll" () As String
    Declare Function get_procedurecode_release Lib "gef2.dll" () As Integer
    Declare Function get_procedurecode_versie Lib "gef2.dll" () As Integer
    Declare Function get_procedurecode_update Lib "gef2.dll" () As Integer
    Declare Function get_procedurecode_isoref Lib "gef2.dll" () As String
    Declare Function get_testid_flag Lib "gef2.dll" () As Integer
    Declare Function get_testid Lib "gef2.dll" () As String
    Declare Function get_projectname_flag Lib "gef2.dll" () As Integer
    Declare Function get_projectname Lib "gef2.dll" () As String
    Declare Function get_reportcode_flag Lib "gef2.dll" () As Integer
    Declare Function get_reportcode_code Lib "gef2.dll" () As String
    Declare Function get_reportcode_release Lib "gef2.dll" () As Integer
    Declare Function get_reportcode_versie Lib "gef2.dll" () As Integer
    Declare Function get_reportcode_update Lib "gef2.dll" () As Integer
    Declare Function get_reportcode_isoref Lib "gef2.dll" () As String
    Declare Function get_reporttext_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_reporttext_tekst Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_reporttext_toelichting Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_reportvar_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_reportvar_waarde Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_reportvar_eenheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_reportvar_grootheid Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_reportdataformat_flag Lib "gef2.dll" () As Integer
    Declare Function get_reportdataformat Lib "gef2.dll" () As String
    Declare Function get_recordseperator_flag Lib "gef2.dll" () As Integer
    Declare Function get_recordseperator Lib "gef2.dll" () As Byte

    Declare Function get_recordseparator_flag Lib "gef2.dll" () As Integer
    Declare Function get_recordseparator Lib "gef2.dll" () As Byte

    Declare Function get_scantime_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_scantime_waarde Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_scantime_beginscan Lib "gef2.dll" (ByVal nr As Integer) As Integer

    Declare Function get_scanfreq_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_scanfreq_waarde Lib "gef2.dll" (ByVal nr As Integer) As Single
    Declare Function get_scanfreq_beginscan Lib "gef2.dll" (ByVal nr As Integer) As Integer

    Declare Function get_startdate_flag Lib "gef2.dll" () As Integer
    Declare Function get_startdate_jaar Lib "gef2.dll" () As Integer
    Declare Function get_startdate_maand Lib "gef2.dll" () As Integer
    Declare Function get_startdate_dag Lib "gef2.dll" () As Integer
    Declare Function get_starttime_flag Lib "gef2.dll" () As Integer
    Declare Function get_starttime_uur Lib "gef2.dll" () As Integer
    Declare Function get_starttime_minuut Lib "gef2.dll" () As Integer
    Declare Function get_starttime_seconde Lib "gef2.dll" () As Single
    Declare Function get_structuretext_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_structuretext_type1 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type2 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type3 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type4 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type5 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type6 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type7 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type8 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretext_type9 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_structuretype_type1 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type2 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type3 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type4 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type5 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type6 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type7 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type8 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_structuretype_type9 Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_os_flag Lib "gef2.dll" () As Integer
    Declare Function get_os Lib "gef2.dll" () As String

    Declare Function get_language_flag Lib "gef2.dll" () As Integer
    Declare Function get_language Lib "gef2.dll" () As String
    Declare Function get_timecolumn_flag Lib "gef2.dll" () As Integer
    Declare Function get_timecolumn_kolom Lib "gef2.dll" () As Integer
    Declare Function get_timecolumn_code Lib "gef2.dll" () As Integer
    Declare Function get_timecolumn_eenheid Lib "gef2.dll" () As String
    Declare Function get_columntext_text_flag Lib "gef2.dll" (ByVal scan As Integer) As Integer
    Declare Function get_columntext_text Lib "gef2.dll" (ByVal scan As Integer) As String
    Declare Function get_dataconversion_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_qn_old Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_scan Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_method Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_info_method Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_unit_new Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_quantity_new Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_qn_new Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_flag_explanation Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_qn_old Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_scan Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_method Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_dataconversion_info_method Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_dataconversion_unit_new Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_dataconversion_quantity_new Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_dataconversion_qn_new Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_dataconversion_explanation Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Sub set_dataconversion Lib "gef2.dll" (ByVal nr As Integer, ByVal qn_oud As Integer, ByVal scan As Integer, ByVal methode As String, ByVal info_methode As String, ByVal eenheid_new As String, ByVal grootheid_new As String, ByVal qn_new As Integer, ByVal toelichting As String)

    ' Some helpful functions
    Declare Sub volt2phys Lib "gef2.dll" (ByVal hoe As Integer)

    Declare Function get_error_code Lib "gef2.dll" () As Integer
    Declare Function get_error_text Lib "gef2.dll" (ByVal error_code As Integer) As String
    Declare Function write_error_log Lib "gef2.dll" (ByVal filename As String) As Integer
    Declare Function get_last_error_code Lib "gef2.dll" () As Integer
    Declare Function get_last_error_text Lib "gef2.dll" () As String
    Declare Function get_error_level_all Lib "gef2.dll" () As Integer
    Declare Function get_error_level_recent Lib "gef2.dll" () As Integer
    Declare Function get_error_level_last Lib "gef2.dll" () As Integer

    Declare Function test_gef Lib "gef2.dll" (ByVal item As String) As Integer

    'new in 2005
    Declare Sub set_parent Lib "gef2.dll" (ByVal reference As String, ByVal value As Double, ByVal unit As String, ByVal quantity As String, ByVal qn As Integer, ByVal explanation As String)
    Declare Function get_parent_flag Lib "gef2.dll" () As Integer
    Declare Function get_parent_reference Lib "gef2.dll" () As String
    Declare Function get_parent_value Lib "gef2.dll" () As Double
    Declare Function get_parent_unit Lib "gef2.dll" () As String
    Declare Function get_parent_quantity Lib "gef2.dll" () As String
    Declare Function get_parent_qn Lib "gef2.dll" () As Integer
    Declare Function get_parent_explanation Lib "gef2.dll" () As String
    Declare Sub set_child Lib "gef2.dll" (ByVal nr As Integer, ByVal reference As String, ByVal value As Double, ByVal unit As String, ByVal quantity As String, ByVal qn As Integer, ByVal explanation As String)
    Declare Function get_child_flag Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_child_reference Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_child_value Lib "gef2.dll" (ByVal nr As Integer) As Double
    Declare Function get_child_unit Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_child_quantity Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_child_qn Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_child_explanation Lib "gef2.dll" (ByVal nr As Integer) As String

    'new in 2006
    Declare Function load_codetexts Lib "gef2.dll" (ByVal filename As String) As Integer
    Declare Function free_codetexts Lib "gef2.dll" () As Integer

    Declare Function get_columntext_text_field_flag Lib "gef2.dll" (ByVal scan As Integer, ByVal field As Integer) As Integer
    Declare Function get_columntext_text_field Lib "gef2.dll" (ByVal scan As Integer, ByVal field As Integer) As String

    Declare Function get_columntext_text_field_item Lib "gef2.dll" (ByVal str As String, ByVal item As Integer, ByVal delim As String) As String
    Declare Function get_columntext_text_field_item_flag Lib "gef2.dll" (ByVal str As String, ByVal item As Integer, ByVal delim As String) As Integer

    Declare Function gbr_code2text Lib "gef2.dll" (ByVal tekst As String, ByVal tussenvoegsel As String) As String
    Declare Function gbr_NEN5104_splits Lib "gef2.dll" (ByVal tekst As String) As String

    Declare Function get_nr_scans Lib "gef2.dll" () As Integer
    Declare Sub calc_all_columnminmax Lib "gef2.dll" ()
    Declare Sub calc_columnminmax Lib "gef2.dll" (ByVal kolom As Integer)
    Declare Function add_data_column Lib "gef2.dll" (ByVal eenheid As String, ByVal grootheid As String, ByVal grootheidnummer As Integer, ByVal columnvoid As Double) As Integer
    Declare Function delete_column Lib "gef2.dll" (ByVal kolom As Integer) As Integer
    Declare Function maak_tijdkolom Lib "gef2.dll" (ByVal quantitynumber As Integer) As Integer
    Declare Sub put_pi Lib "gef2.dll" (ByVal nr As Integer, ByVal x As Double, ByVal y As Double, ByVal tekst As String, ByVal velinfo As String, ByVal fontinfo As String, ByVal fontsize As String, ByVal hoek As String)
    Declare Function get_pi_x Lib "gef2.dll" (ByVal nr As Integer) As Double
    Declare Function get_pi_y Lib "gef2.dll" (ByVal nr As Integer) As Double
    Declare Function get_pi_tekst Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_pi_velinfo Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_pi_fontinfo Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_pi_fontsize Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_pi_hoek Lib "gef2.dll" (ByVal nr As Integer) As String
    Declare Function get_pi_nextnr Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Function get_reptxt_nextnr Lib "gef2.dll" (ByVal nr As Integer) As Integer
    Declare Sub clear_all_reptxt_pi Lib "gef2.dll" ()
    Declare Function calc_rf Lib "gef2.dll" (ByVal lverschuif As Integer) As Integer
    Declare Function write_dif Lib "gef2.dll" (ByVal naam As String) As Integer
    Declare Function qn2column Lib "gef2.dll" (ByVal quantitynumber As Integer) As Integer
    Declare Function gcr_shift_columns Lib "gef2.dll" () As Integer
    Declare Function gca_shift_friction Lib "gef2.dll" () As Integer
    Declare Function gca_shift_rf Lib "gef2.dll" () As Integer
    Declare Function gca_add_diepte Lib "gef2.dll" () As Integer
    Declare Function gca_pre_excavate Lib "gef2.dll" () As Integer
    Declare Function gca_pre_excavate_corr Lib "gef2.dll" () As Integer

    Declare Function gcr_is_legal Lib "gef2.dll" () As Integer
    Declare Function gcr_is_gcr Lib "gef2.dll" () As Integer
    Declare Function gcr_get_release Lib "gef2.dll" () As Integer
    Declare Function gcr_get_version Lib "gef2.dll" () As Integer
    Declare Function gcr_get_update Lib "gef2.dll" () As Integer
    Declare Function gg_add_slash Lib "gef2.dll" (ByVal text As String) As String
    Declare Function gg_remove_slash Lib "gef2.dll" (ByVal text As String) As String
    Declare Function gbr_get_nr_additional_strings Lib "gef2.dll" (ByVal scan As Integer) As Integer
    Declare Function gbr_get_additional_string Lib "gef2.dll" (ByVal scan As Integer, ByVal welke As Integer) As String
    Declare Function gbr_is_gbr Lib "gef2.dll" () As Integer
    Declare Sub set_columntext_text Lib "gef2.dll" (ByVal scan As Integer, ByVal tekst As String) 'added in 8.0.1

    Declare Function create_new_empty_datablock Lib "gef2.dll" (ByVal ncol As Integer, ByVal nscan As Integer) As Integer

    Declare Function Lock Lib "gef2.dll" () As Integer
    Declare Function Unlock Lib "gef2.dll" () As Integer
    Declare Function IsLocked Lib "gef2.dll" () As Integer

    Declare Function get_gefid_Version Lib "gef2.dll" () As Integer

    Declare Function get_filedate_Yyyy Lib "gef2.dll" () As Integer
    Declare Function get_filedate_Mm Lib "gef2.dll" () As Integer
    Declare Function get_filedate_Dd Lib "gef2.dll" () As Integer

    Declare Function get_projectid_Number Lib "gef2.dll" () As String
    Declare Function get_projectid_Sub Lib "gef2.dll" () As String

    Declare Function get_columninfo_Unit Lib "gef2.dll" (ByVal Column As Integer) As String
    Declare Function get_columninfo_Quantity Lib "gef2.dll" (ByVal Column As Integer) As String
    Declare Function get_columninfo_Qnumber Lib "gef2.dll" (ByVal Column As Integer) As Integer

    Declare Function get_analysiscode_Version Lib "gef2.dll" () As Integer
    Declare Function get_analysiscode_Reference Lib "gef2.dll" () As String

    Declare Function get_analysistext_Text Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_analysistext_Information Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_analysisvar_Value Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_analysisvar_Unit Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_analysisvar_Quantity Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_filingcode_Version Lib "gef2.dll" () As Integer
    Declare Function get_filingcode_Reference Lib "gef2.dll" () As String
    Declare Function get_filingtext_Text Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_filingtext_Information Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_filingvar_Value Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_filingvar_Unit Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_filingvar_Quantity Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_companyid_Name Lib "gef2.dll" () As String
    Declare Function get_companyid_Taxcode Lib "gef2.dll" () As String
    Declare Function get_companyid_CountryID Lib "gef2.dll" () As Integer

    Declare Function get_columnamplifier_Offset Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_columnamplifier_Amplification Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_columnamplifier_Startrow Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function get_columnamplifier_Endrow Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function get_columnamplifier_Unit Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_columnoffset_Row Lib "gef2.dll" (ByVal Column As Integer) As Integer
    Declare Function get_columnoffset_Value Lib "gef2.dll" (ByVal Column As Integer) As Double

    Declare Function get_columntext_State Lib "gef2.dll" () As Integer
    Declare Function get_columntext_Remarks Lib "gef2.dll" () As String

    Declare Function get_columnpowersupply_Amplification Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_columnpowersupply_Columnpowersupply Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function get_columnpowersupply_Unit Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_xyid_MapID Lib "gef2.dll" () As Integer

    Declare Function get_zid_ReferenceID Lib "gef2.dll" () As Integer

    Declare Function get_measurementcode_Version Lib "gef2.dll" () As Integer
    Declare Function get_measurementcode_Reference Lib "gef2.dll" () As String

    Declare Function get_measurementtext_Information Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_measurementvar_Value Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_measurementvar_Unit Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_measurementvar_Quantity Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_specimencode_Version Lib "gef2.dll" () As Integer
    Declare Function get_specimencode_Reference Lib "gef2.dll" () As String
    Declare Function get_specimentext_Text Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_specimentext_Information Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_specimenvar_Value Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_specimenvar_Unit Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_specimenvar_Quantity Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_procedurecode_Version Lib "gef2.dll" () As Integer
    Declare Function get_procedurecode_Reference Lib "gef2.dll" () As String

    Declare Function get_reportcode_Version Lib "gef2.dll" () As Integer
    Declare Function get_reportcode_Reference Lib "gef2.dll" () As String

    Declare Function get_reporttext_Text Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_reporttext_Information Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_reportvar_Value Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_reportvar_Unit Lib "gef2.dll" (ByVal Index As Integer) As String
    Declare Function get_reportvar_Quantity Lib "gef2.dll" (ByVal Index As Integer) As String

    Declare Function get_scantime_Value Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_scantime_Startrow Lib "gef2.dll" (ByVal Index As Integer) As Integer

    Declare Function get_scanfreq_Value Lib "gef2.dll" (ByVal Index As Integer) As Single
    Declare Function get_scanfreq_Startrow Lib "gef2.dll" (ByVal Index As Integer) As Integer

    Declare Function get_startdate_Yyyy Lib "gef2.dll" () As Integer
    Declare Function get_startdate_Mm Lib "gef2.dll" () As Integer
    Declare Function get_startdate_Dd Lib "gef2.dll" () As Integer

    Declare Function get_starttime_Hour Lib "gef2.dll" () As Integer
    Declare Function get_starttime_Min Lib "gef2.dll" () As Integer
    Declare Function get_starttime_Sec Lib "gef2.dll" () As Single

    Declare Function get_timecolumn_Column Lib "gef2.dll" () As Integer
    Declare Function get_timecolumn_Timecode Lib "gef2.dll" () As Integer
    Declare Function get_timecolumn_Unit Lib "gef2.dll" () As String

    Declare Function del_gefid Lib "gef2.dll" () As Integer
    Declare Function del_fileowner Lib "gef2.dll" () As Integer
    Declare Function del_filedate Lib "gef2.dll" () As Integer
    Declare Function del_projectid Lib "gef2.dll" () As Integer
    Declare Function del_column Lib "gef2.dll" () As Integer
    Declare Function del_columninfo Lib "gef2.dll" (ByVal Column As Integer) As Integer
    Declare Function del_analysiscode Lib "gef2.dll" () As Integer
    Declare Function del_analysistext Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_analysisvar Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_filingcode Lib "gef2.dll" () As Integer
    Declare Function del_filingtext Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_filingvar Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_companyid Lib "gef2.dll" () As Integer
    Declare Function del_comment Lib "gef2.dll" () As Integer
    Declare Function del_dataformat Lib "gef2.dll" () As Integer
    Declare Function del_datatype Lib "gef2.dll" () As Integer
    Declare Function del_firstscan Lib "gef2.dll" () As Integer
    Declare Function del_columnamplifier Lib "gef2.dll" (ByVal Column As Integer) As Integer
    Declare Function del_columnvoid Lib "gef2.dll" (ByVal Column As Integer) As Integer
    Declare Function del_columnminmax Lib "gef2.dll" (ByVal Column As Integer) As Integer
    Declare Function del_columnoffset Lib "gef2.dll" (ByVal Column As Integer) As Integer
    Declare Function del_columnseparator Lib "gef2.dll" () As Integer
    Declare Function del_columntext Lib "gef2.dll" () As Integer
    Declare Function del_columnpowersupply Lib "gef2.dll" (ByVal Column As Integer) As Integer
    Declare Function del_lastscan Lib "gef2.dll" () As Integer
    Declare Function del_xyid Lib "gef2.dll" () As Integer
    Declare Function del_zid Lib "gef2.dll" () As Integer
    Declare Function del_measurementcode Lib "gef2.dll" () As Integer
    Declare Function del_measurementtext Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_measurementvar Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_specimencode Lib "gef2.dll" () As Integer
    Declare Function del_specimentext Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_specimenvar Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_objectid Lib "gef2.dll" () As Integer
    Declare Function del_equipment Lib "gef2.dll" () As Integer
    Declare Function del_procedurecode Lib "gef2.dll" () As Integer
    Declare Function del_testid Lib "gef2.dll" () As Integer
    Declare Function del_projectname Lib "gef2.dll" () As Integer
    Declare Function del_reportcode Lib "gef2.dll" () As Integer
    Declare Function del_reporttext Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_reportvar Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_reportdataformat Lib "gef2.dll" () As Integer
    Declare Function del_recordseparator Lib "gef2.dll" () As Integer
    Declare Function del_scantime Lib "gef2.dll" (ByVal Index As Integer) As Integer
    Declare Function del_startdate Lib "gef2.dll" () As Integer
    Declare Function del_starttime Lib "gef2.dll" () As Integer
    Declare Function del_os Lib "gef2.dll" () As Integer
    Declare Function del_language Lib "gef2.dll" () As Integer
    Declare Function del_timecolumn Lib "gef2.dll" () As Integer
    Declare Function del_parent Lib "gef2.dll" () As Integer
    Declare Function del_child Lib "gef2.dll" (ByVal Index As Integer) As Integer

    Declare Function is_plotable Lib "gef2.dll" () As Integer

End Module
