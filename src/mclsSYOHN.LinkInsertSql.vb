' Builds one SQL INSERT statement that writes a single item record into the SYOHN table reached
' through the link name in mstrLink, and hands the text back to the caller instead of running it.
' Values come from the first element of the class's mudtSYOHN array, plus the class-level company,
' store and code fields. The column list is built first and the VALUES list second, both by string
' concatenation, so their positions must stay in step. Callers must fill mudtSYOHN, mstrLink,
' mintKaisya_Link, mintTenpo and mlngCd before calling.
Imports clsSSYOHN.clsSSYOHN
Imports clsSYOHNPR.clsSYOHNPR
Imports clsSNAME.clsSNAME
Partial Public Class mclsSYOHN

    '--------------------------------------------------------------------------------
    '　機能：商品マスタ(SYOHN@)登録SQL文生成（DB空でも可）
    '　引数：I/O strSQL    ：生成されたInsert文字列
    '　備考：
    '--------------------------------------------------------------------------------
    Private Sub subSYOHN_Insert_SQL_Link(ByRef strSQL As String)

        ' Holds the full target name, "SYOHN@" followed by mstrLink; for example mstrLink =
        ' "REMOTE" gives SYOHN@REMOTE, so the same column list can target whatever link the class
        ' was set up with.
        Dim strLink As String           '接続先
        ' Local alias for mudtSYOHN; arrays are reference types, so this refers to the class's
        ' array rather than a copy of it.
        Dim Data As Data()
        ' Selects which array element supplies the values; it is set to 0 and never changed, so
        ' only the first element is written.
        Dim lngIndex As Integer

        strLink = "SYOHN@" & mstrLink
        ' If mudtSYOHN is Nothing or empty, the first Data(lngIndex) read below raises an
        ' exception instead of producing a statement.
        Data = mudtSYOHN
        ' Fixed at 0: one call writes one record, and any further elements of the array are
        ' ignored by this procedure.
        lngIndex = 0

        ' Assigning rather than appending discards whatever text the caller passed in strSQL, so
        ' the argument serves only as output.
        strSQL = "INSERT INTO " & strLink & "("
        ' Every column named from here down to CROSSMALL has its value at the same position in the
        ' VALUES list below; adding, removing or moving a column means making the same change
        ' there, or values land in the wrong columns.
        strSQL = strSQL & "  KAISYA"
        strSQL = strSQL & " ,TENPO"
        strSQL = strSQL & " ,CD"
        strSQL = strSQL & " ,SCD"
        strSQL = strSQL & " ,NM"
        strSQL = strSQL & " ,KANA"
        strSQL = strSQL & " ,KIKAKU"
        strSQL = strSQL & " ,BUMON"
        strSQL = strSQL & " ,MAKER"
        strSQL = strSQL & " ,CLASS"
        strSQL = strSQL & " ,REPOT"
        strSQL = strSQL & " ,HINBAN"
        strSQL = strSQL & " ,COLOR"
        strSQL = strSQL & " ,SSIZE"
        strSQL = strSQL & " ,URITAX"
        strSQL = strSQL & " ,SIRTAX"
        strSQL = strSQL & " ,ITAK"
        strSQL = strSQL & " ,SETKUB"
        strSQL = strSQL & " ,NKUBN1"
        strSQL = strSQL & " ,NKUBN2"
        strSQL = strSQL & " ,PBAISU"
        strSQL = strSQL & " ,MIX"
        strSQL = strSQL & " ,TANABAN"
        strSQL = strSQL & " ,TANTO"
        strSQL = strSQL & " ,SYUKYU"
        strSQL = strSQL & " ,DOSUU"
        strSQL = strSQL & " ,YOURYOU"
        strSQL = strSQL & " ,IRISUU"
        strSQL = strSQL & " ,TANI"
        strSQL = strSQL & " ,TEIKA"
        strSQL = strSQL & " ,IDKIN"
        strSQL = strSQL & " ,SIIRE"
        strSQL = strSQL & " ,UKINS"
        strSQL = strSQL & " ,UKIN"
        strSQL = strSQL & " ,DKINS"
        strSQL = strSQL & " ,DKIN"
        strSQL = strSQL & " ,TUKINS"
        strSQL = strSQL & " ,TUKIN"
        strSQL = strSQL & " ,TDKINS"
        strSQL = strSQL & " ,TDKIN"
        strSQL = strSQL & " ,SIIRE1"
        strSQL = strSQL & " ,UKINS1"
        strSQL = strSQL & " ,UKIN1"
        strSQL = strSQL & " ,DKINS1"
        strSQL = strSQL & " ,DKIN1"
        strSQL = strSQL & " ,SIIRE2"
        strSQL = strSQL & " ,UKINS2"
        strSQL = strSQL & " ,UKIN2"
        strSQL = strSQL & " ,DKINS2"
        strSQL = strSQL & " ,DKIN2"
        strSQL = strSQL & " ,KUKIN1"
        strSQL = strSQL & " ,KUKIN2"
        strSQL = strSQL & " ,KUKIN3"
        strSQL = strSQL & " ,UDATE"
        strSQL = strSQL & " ,SETDATE"
        strSQL = strSQL & " ,HENDATE"
        strSQL = strSQL & " ,DELDATE"
        strSQL = strSQL & " ,KOSDATE"
        strSQL = strSQL & " ,KOSTIME"
        strSQL = strSQL & " ,TNMTNO"
        strSQL = strSQL & " ,PGMID"
        strSQL = strSQL & " ,SSDATE"
        strSQL = strSQL & " ,ESDATE"
        ' The trailing spaces inside these column names only pad the text; the database reads them
        ' as whitespace between names.
        strSQL = strSQL & " ,COLONO    "
        strSQL = strSQL & " ,SIZENO    "
        strSQL = strSQL & " ,KISETU    "
        strSQL = strSQL & " ,GENKA     "
        strSQL = strSQL & " ,PRES      "
        strSQL = strSQL & " ,KIKAKCD1   "
        strSQL = strSQL & " ,KIKAKCD2   "
        strSQL = strSQL & " ,KIKAKCD3   "
        strSQL = strSQL & " ,KIKAKCD4   "
        strSQL = strSQL & " ,KIKAKCD5   "
        strSQL = strSQL & " ,KIKAKCD6   "
        strSQL = strSQL & " ,HINKUBN1    "
        strSQL = strSQL & " ,HINKUBN2    "
        strSQL = strSQL & " ,ZKOSU       "
        strSQL = strSQL & " ,ZDKEI       "
        strSQL = strSQL & " ,ZUKEI       "
        strSQL = strSQL & " ,OPEN1       "
        strSQL = strSQL & " ,KINKYU "
        strSQL = strSQL & " ,KDATE "
        strSQL = strSQL & " ,HUkin1    "
        strSQL = strSQL & " ,HUkin1S   "
        strSQL = strSQL & " ,HUkin2    "
        strSQL = strSQL & " ,HUkin2S   "
        strSQL = strSQL & " ,HUkin3    "
        strSQL = strSQL & " ,HUkin3S   "
        strSQL = strSQL & " ,HUkin4    "
        strSQL = strSQL & " ,HUkin4S   "
        strSQL = strSQL & " ,HUkin5    "
        strSQL = strSQL & " ,HUkin5S   "
        strSQL = strSQL & " ,HUkin6    "
        strSQL = strSQL & " ,HUkin6S   "
        strSQL = strSQL & " ,HUkin7    "
        strSQL = strSQL & " ,HUkin7S   "
        strSQL = strSQL & " ,HUkin8    "
        strSQL = strSQL & " ,HUkin8S   "
        strSQL = strSQL & " ,HUkin9    "
        strSQL = strSQL & " ,HUkin9S   "
        strSQL = strSQL & " ,HUkin10   "
        strSQL = strSQL & " ,HUkin10S  "
        strSQL = strSQL & " ,HTDATE "
        strSQL = strSQL & " ,SMDATE "
        strSQL = strSQL & " ,MEMO "
        strSQL = strSQL & " ,NBRITU "
        strSQL = strSQL & " ,HMINSUU "
        strSQL = strSQL & " ,HMAXSUU "
        strSQL = strSQL & " ,GAZOU "
        strSQL = strSQL & " ,HINBAN_N"
        strSQL = strSQL & " ,COLOR_N "
        strSQL = strSQL & " ,HKOSU   "
        strSQL = strSQL & " ,HCDATE "
        strSQL = strSQL & " ,BHDATE "
        strSQL = strSQL & " ,MENKUBN "
        strSQL = strSQL & " ,HIRYONO "
        strSQL = strSQL & " ,GEKIBUTU "
        strSQL = strSQL & " ,YUKIN "
        strSQL = strSQL & " ,YUKINS "
        strSQL = strSQL & " ,KIUKIN "
        strSQL = strSQL & " ,KIUKINS "
        strSQL = strSQL & " ,TANABAN2 "
        strSQL = strSQL & " ,TANABAN3 "
        strSQL = strSQL & " ,OYACD "
        strSQL = strSQL & " ,MKUBN "
        strSQL = strSQL & " ,FPOINT "
        strSQL = strSQL & " ,MEMO2 "
        strSQL = strSQL & " ,MEMO3 "
        strSQL = strSQL & " ,TAXNO_D "
        strSQL = strSQL & " ,TAXNO "
        strSQL = strSQL & " ,TAXNO2 "
        strSQL = strSQL & " ,UKINS_K2 "
        strSQL = strSQL & " ,UKIN_K2 "
        strSQL = strSQL & " ,UKINS1_K2 "
        strSQL = strSQL & " ,UKIN1_K2 "
        strSQL = strSQL & " ,UKINS2_K2 "
        strSQL = strSQL & " ,UKIN2_K2 "
        strSQL = strSQL & " ,CROSSMALL "    'NO114 
        ' Closes the column list and opens the values, which follow in the same order as the names
        ' above.
        strSQL = strSQL & ") VALUES("
        ' The first three values come from class-level fields rather than from the record, so
        ' KAISYA, TENPO and CD are set by whatever the class holds at call time, not by mudtSYOHN.
        strSQL = strSQL & mintKaisya_Link                      'KAISYA 
        strSQL = strSQL & "," & mintTenpo     'TENPO 
        strSQL = strSQL & "," & mlngCd 'CD
        ' Numeric members are appended with no quotes, using Visual Basic's conversion of the
        ' number to text; a decimal such as 12.5 appears as written in the statement text.
        strSQL = strSQL & "," & Data(lngIndex).mlngSCD    'SCD 
        ' Text columns are trimmed, then each single quote is doubled and the result wrapped in
        ' quotes, so a name AB'C becomes 'AB''C' and the quote stays part of the value instead of
        ' ending the literal.
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrNM), "'", "''") & "'"     'NM
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrKANA), "'", "''") & "'"     'KANA 
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrKIKAKU), "'", "''") & "'"     'KIKAKU 
        strSQL = strSQL & "," & Data(lngIndex).mintBUMON     'BUMON 
        strSQL = strSQL & "," & Data(lngIndex).mintMAKER     'MAKER 
        strSQL = strSQL & "," & Data(lngIndex).mintCLASS     'CLASS 
        strSQL = strSQL & "," & Data(lngIndex).mintREPOT     'REPOT 
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrHINBAN), "'", "''") & "'"     'HINBAN 
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrCOLOR), "'", "''") & "'"     'COLOR 
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrSSIZE), "'", "''") & "'"     'SSIZE 
        strSQL = strSQL & "," & Data(lngIndex).mintURITAX     'URITAX 
        strSQL = strSQL & "," & Data(lngIndex).mintSIRTAX     'SIRTAX 
        strSQL = strSQL & "," & Data(lngIndex).mintITAK     'ITAK	
        strSQL = strSQL & "," & Data(lngIndex).mintSETKUB     'SETKUB 
        strSQL = strSQL & "," & Data(lngIndex).mintNKUBN1     'NKUBN1 
        strSQL = strSQL & "," & Data(lngIndex).mintNKUBN2     'NKUBN2 
        strSQL = strSQL & "," & Data(lngIndex).mintPBAISU     'PBAISU 
        strSQL = strSQL & "," & Data(lngIndex).mintMIX     'MIX 
        strSQL = strSQL & "," & Data(lngIndex).mintTANABAN     'TANABAN 
        strSQL = strSQL & "," & Data(lngIndex).mlngTANTO     'TANTO 
        strSQL = strSQL & "," & Data(lngIndex).mintSYUKYU     'SYUKYU 
        ' From here the m-dec members carry quantities and amounts with decimals, while the m-int
        ' and m-lng members are whole numbers; either kind goes in unquoted.
        strSQL = strSQL & "," & Data(lngIndex).mdecDOSUU     'DOSUU 
        strSQL = strSQL & "," & Data(lngIndex).mdecYOURYOU     'YOURYOU 
        strSQL = strSQL & "," & Data(lngIndex).mdecIRISUU     'IRISUU 
        strSQL = strSQL & "," & Data(lngIndex).mintTANI     'TANI 
        strSQL = strSQL & "," & Data(lngIndex).mdecTEIKA     'TEIKA 
        strSQL = strSQL & "," & Data(lngIndex).mdecIDKIN     'IDKIN 
        strSQL = strSQL & "," & Data(lngIndex).mintSIIRE     'SIIRE 
        strSQL = strSQL & "," & Data(lngIndex).mdecUKINS     'UKINS 
        strSQL = strSQL & "," & Data(lngIndex).mdecUKIN     'UKIN 
        strSQL = strSQL & "," & Data(lngIndex).mdecDKINS     'DKINS 
        strSQL = strSQL & "," & Data(lngIndex).mdecDKIN     'DKIN 
        strSQL = strSQL & "," & Data(lngIndex).mdecTUKINS     'TUKINS 
        strSQL = strSQL & "," & Data(lngIndex).mdecTUKIN     'TUKIN 
        strSQL = strSQL & "," & Data(lngIndex).mdecTDKINS     'TDKINS 
        strSQL = strSQL & "," & Data(lngIndex).mdecTDKIN     'TDKIN 
        strSQL = strSQL & "," & Data(lngIndex).mintSIIRE1     'SIIRE1 
        strSQL = strSQL & "," & Data(lngIndex).mdecUKINS1     'UKINS1 
        strSQL = strSQL & "," & Data(lngIndex).mdecUKIN1     'UKIN1 
        strSQL = strSQL & "," & Data(lngIndex).mdecDKINS1     'DKINS1 
        strSQL = strSQL & "," & Data(lngIndex).mdecDKIN1     'DKIN1 
        strSQL = strSQL & "," & Data(lngIndex).mintSIIRE2     'SIIRE2 
        strSQL = strSQL & "," & Data(lngIndex).mdecUKINS2     'UKINS2 
        strSQL = strSQL & "," & Data(lngIndex).mdecUKIN2     'UKIN2 
        strSQL = strSQL & "," & Data(lngIndex).mdecDKINS2     'DKINS2 
        strSQL = strSQL & "," & Data(lngIndex).mdecDKIN2     'DKIN2 
        strSQL = strSQL & "," & Data(lngIndex).mdecKUKIN1     'KUKIN1 
        strSQL = strSQL & "," & Data(lngIndex).mdecKUKIN2     'KUKIN2 
        strSQL = strSQL & "," & Data(lngIndex).mdecKUKIN3     'KUKIN3 
        strSQL = strSQL & "," & Data(lngIndex).mintUDATE     'UDATE 
        ' SETDATE gets today's date as an eight-digit integer in year-month-day order, so dates
        ' compare correctly as plain numbers; an eight-digit value always fits in Integer.
        strSQL = strSQL & "," & CInt(Format(Now, "yyyyMMdd"))     'SETDATE(Now)
        ' A new record starts with HENDATE and DELDATE at 0, regardless of what the record in
        ' mudtSYOHN holds.
        strSQL = strSQL & "," & 0     'HENDATE 
        strSQL = strSQL & "," & 0     'DELDATE 
        ' KOSDATE is filled the same way as SETDATE; Now is read again here and on the next line,
        ' each read separately.
        strSQL = strSQL & "," & CInt(Format(Now, "yyyyMMdd"))     'KOSDATE(Now)
        ' KOSTIME holds the clock time as HHmmss converted to an integer, so leading zeros drop:
        ' at 09:05:07 the text 090507 becomes 90507.
        strSQL = strSQL & "," & CInt(Format(Now, "HHmmss"))     'KOSTIME(Now)
        strSQL = strSQL & "," & Data(lngIndex).mintTNMTNO     'TNMTNO 
        ' PGMID is taken from the record rather than from the running program, and is escaped the
        ' same way as the other text columns.
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrPGMID), "'", "''") & "'"     'PGMID 
        strSQL = strSQL & "," & Data(lngIndex).mintSSDATE     'SSDATE 
        strSQL = strSQL & "," & Data(lngIndex).mintESDATE     'ESDATE 
        ' These values are joined with " ," instead of ","; the extra space does not change the
        ' statement.
        strSQL = strSQL & " ," & Data(lngIndex).mintCOLONO     'COLONO     
        strSQL = strSQL & " ," & Data(lngIndex).mintSIZENO     'SIZENO     	
        strSQL = strSQL & " ," & Data(lngIndex).mintKISETU     'KISETU     
        strSQL = strSQL & " ," & Data(lngIndex).mintGENKA     'GENKA      	
        strSQL = strSQL & " ," & Data(lngIndex).mintPRES     'PRES       
        strSQL = strSQL & " ," & Data(lngIndex).mintKIKAKCD1     'KIKAKCD1    
        strSQL = strSQL & " ," & Data(lngIndex).mintKIKAKCD2     'KIKAKCD2    
        strSQL = strSQL & " ," & Data(lngIndex).mintKIKAKCD3     'KIKAKCD3    
        strSQL = strSQL & " ," & Data(lngIndex).mintKIKAKCD4     'KIKAKCD4    
        strSQL = strSQL & " ," & Data(lngIndex).mintKIKAKCD5     'KIKAKCD5    
        strSQL = strSQL & " ," & Data(lngIndex).mintKIKAKCD6     'KIKAKCD6    
        strSQL = strSQL & " ," & Data(lngIndex).mintHINKUBN1     'HINKUBN1     
        strSQL = strSQL & " ," & Data(lngIndex).mintHINKUBN2     'HINKUBN2     	
        strSQL = strSQL & " ," & Data(lngIndex).mdecZKOSU     'ZKOSU        
        strSQL = strSQL & " ," & Data(lngIndex).mdecZDKEI     'ZDKEI        
        strSQL = strSQL & " ," & Data(lngIndex).mdecZUKEI     'ZUKEI        
        ' OPEN1 has its quotes doubled but, unlike the other text columns, is not trimmed, so any
        ' leading or trailing spaces in mstrOPEN1 are stored as they are.
        strSQL = strSQL & " ,'" & Replace(Data(lngIndex).mstrOPEN1, "'", "''") & "'"     'OPEN1           	
        strSQL = strSQL & " ," & Data(lngIndex).mintKINKYU     'KINKYU      	
        strSQL = strSQL & " ," & Data(lngIndex).mintKDATE     'KDATE       	
        ' The ten HUkin pairs follow in the same numbered order as their column names, each plain
        ' value directly before its S variant.
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin1     'HUkin1     	
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin1S     'HUkin1S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin2     'HUkin2     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin2S     'HUkin2S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin3     'HUkin3     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin3S     'HUkin3S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin4     'HUkin4     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin4S     'HUkin4S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin5     'HUkin5     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin5S     'HUkin5S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin6     'HUkin6     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin6S     'HUkin6S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin7     'HUkin7     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin7S     'HUkin7S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin8     'HUkin8     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin8S     'HUkin8S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin9     'HUkin9     
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin9S     'HUkin9S    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin10     'HUkin10    
        strSQL = strSQL & " ," & Data(lngIndex).mdecHUkin10S     'HUkin10S   
        strSQL = strSQL & " ," & Data(lngIndex).mintHTDATE     'HTDATE        
        strSQL = strSQL & " ," & Data(lngIndex).mintSMDATE     'SMDATE        
        ' MEMO is trimmed and escaped the same way as NM, so a memo made only of spaces is stored
        ' as ''.
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrMEMO), "'", "''") & "'"     'MEMO        	
        ' The record member is named mintNBRitu while the column is NBRITU; the order in the list,
        ' not the spelling, decides where the value goes.
        strSQL = strSQL & " ," & Data(lngIndex).mintNBRitu     'NBRITU         
        strSQL = strSQL & " ," & Data(lngIndex).mintHMINSUU     'HMINSUU     	
        strSQL = strSQL & " ," & Data(lngIndex).mintHMAXSUU     'HMAXSUU     	
        strSQL = strSQL & ",'" & Replace(Trim(Data(lngIndex).mstrGAZOU), "'", "''") & "'"     'GAZOU           	
        strSQL = strSQL & " ," & Data(lngIndex).mintHINBAN_N     'HINBAN_N  
        strSQL = strSQL & " ," & Data(lngIndex).mintCOLOR_N     'COLOR_N  
        strSQL = strSQL & " ," & Data(lngIndex).mintHKOSU     'HKOSU     	
        strSQL = strSQL & " ," & Data(lngIndex).mintHCDATE     'HCDATE       	
        strSQL = strSQL & " ," & Data(lngIndex).mintBHDATE     'BHDATE     	
        strSQL = strSQL & " ," & Data(lngIndex).mintMENKUBN     'MENKUBN       
        ' From here the separator is " , "; the spacing has no effect on the values.
        strSQL = strSQL & " , " & Data(lngIndex).mintHIRYONO     'hiryono     
        strSQL = strSQL & " , " & Data(lngIndex).mintGEKIBUTU     'gekibutu  
        strSQL = strSQL & " , " & Data(lngIndex).mdecYUKIN     'YUKIN      
        strSQL = strSQL & " , " & Data(lngIndex).mdecYUKINS     'YUKINS    
        strSQL = strSQL & " , " & Data(lngIndex).mdecKIUKIN     'KIUKIN   
        strSQL = strSQL & " , " & Data(lngIndex).mdecKIUKINS     'KIUKINS      
        strSQL = strSQL & " , " & Data(lngIndex).mintTANABAN2     'TANABAN2      
        strSQL = strSQL & " , " & Data(lngIndex).mintTANABAN3     'TANABAN3     
        strSQL = strSQL & " , " & Data(lngIndex).mlngOYACD     'OYACD        
        strSQL = strSQL & " , " & Data(lngIndex).mintMKUBN     'MKUBN        
        strSQL = strSQL & " , " & Data(lngIndex).mintFPOINT     'FPOINT        
        ' Memo2 and Memo3 go through the same trim-and-escape step as the other text columns.
        strSQL = strSQL & " ,'" & Replace(Trim(Data(lngIndex).mstrMemo2), "'", "''") & "'"     'Memo2        
        strSQL = strSQL & " ,'" & Replace(Trim(Data(lngIndex).mstrMemo3), "'", "''") & "'"     'Memo3        	
        strSQL = strSQL & " , " & Data(lngIndex).mintTAXNO_D     'TAXNO_D      	
        strSQL = strSQL & " , " & Data(lngIndex).mintTAXNO     'TAXNO        
        strSQL = strSQL & " , " & Data(lngIndex).mintTAXNO2     'TAXNO2       	
        ' The K2 amounts repeat the UKINS, UKIN, UKINS1, UKIN1, UKINS2 and UKIN2 sequence used
        ' earlier, in the same order as their column names.
        strSQL = strSQL & " , " & Data(lngIndex).mdecUKINS_K2     'UKINS_K2
        strSQL = strSQL & " , " & Data(lngIndex).mdecUKIN_K2     'UKIN_K2
        strSQL = strSQL & " , " & Data(lngIndex).mdecUKINS1_K2     'UKINS1_K2
        strSQL = strSQL & " , " & Data(lngIndex).mdecUKIN1_K2     'UKIN1_K2
        strSQL = strSQL & " , " & Data(lngIndex).mdecUKINS2_K2     'UKINS2_K2
        strSQL = strSQL & " , " & Data(lngIndex).mdecUKIN2_K2     'UKIN2_K2
        ' CROSSMALL is the last column in the list, so its value must stay last; any column added
        ' after it needs its value after this line.
        strSQL = strSQL & " , " & Data(lngIndex).mintCrossMall     'CROSSMALL 'NO114
        ' Closes the VALUES list; the statement is returned through strSQL, and running it is left
        ' to the caller.
        strSQL = strSQL & ")"

    End Sub

End Class
