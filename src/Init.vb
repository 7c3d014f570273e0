''' <summary>
''' Loads device configuration for a parameter tool. It identifies the connected unit or the loaded
''' setpoint file from identifier bytes, then reads the matching .KPA description file into shared
''' arrays. All state is held in public fields, so the routines pass data through those fields
''' rather than through parameters. KonDateiLaden is the main path: it fills Kennbytes, lets
''' Hex30Kennung derive the program type and Dateityp, builds the file name, calls MerkmaleHolen
''' (which calls FunkEnable), parses the parameter section and loads the relay texts last.
''' IstAnaDatei, RelFunkHolen and AnaFunkHolen parse other labelled sections of the same file, while
''' RelTexte and the Format routines build display strings in strSollIst; every file routine uses
''' file number 1, so each must close it before another opens it.
''' </summary>
Module Init
	Public KMU As Boolean
	Public Const NFakt1 = 60
	Public Const NFakt2 = 138
	Public Const NFakt3 = 240
	Public Const NFakt4 = 80
	Public Const NFakt5 = 1
	Public Const NFakt6 = 250
	Public Const NFakt7 = 1
	Public Const GFakt1 = 60
	Public Const GFakt2 = 138
	Public Const GFakt3 = 240
	Public Const GFakt4 = 80
	Public Const GFakt5 = 240
	Public Const GFakt6 = 250
	Public Const GFakt7 = 1
	Public Anzahl As Integer
	Public Bloecke As Integer
	Public Aktgrp As Integer 'Aktuelle Gruppe
	Public grpmax As Integer 'Maximale Anzahl von Gruppen
	''' <summary>
	''' Each group heading is stored as "text;index", where index points into the parameter arrays;
	''' grpmax holds the last used slot.
	''' </summary>
	Public Gruppe(70) As String
	Public MenuText(50) As String
	Public strtexte(200) As String 'Sonstige Texte
	Public Anschluss(300) As String 'Anschluß Menünummer
	''' <summary>
	''' strParameterText and the Para* arrays below are parallel: entry i of each one describes the
	''' same parameter line of the .KPA file.
	''' </summary>
	Public strParameterText(2100) As String
	Public ParaKenn(2100) As String
	Public ParaAdr(2100) As String
	Public ParaMin(2100) As String
	Public ParaMax(2100) As String
	Public ParaDim(2100) As String
	''' <summary>
	''' Setpoint image of the unit or file, addressed by the offsets used throughout this module
	''' (for example &amp;H20, &amp;H7E, &amp;HA0 and 256..271).
	''' </summary>
	Public bytSollwert(2100) As Byte
	''' <summary>
	''' Identifier block: KonDateiLaden fills 16 or 32 bytes, and Hex30Kennung decodes type,
	''' version, dates and serial number from fixed positions.
	''' </summary>
	Public Kennbytes(32) As Byte
	Public Klick As Boolean 'Zeiger: True wenn Slider
	Public Sprache As String
	Public DateiKennung As String
	Public Zeile1 As String
	Public Zeile2 As String
	Public PrintZahl As Integer
	Public Werk As Boolean 'Bediener
	Public Abgl As Boolean 'Bediener
	Public KapFile As String
	Public KapFileParam As String
	Public Datei As String
	Public AnaWechsel As String
	Public AnzRel As Boolean 'Relaisanzeige si?
	Public NmrSollwert As Integer 'Zeiger
	Public intParameterZahl As Integer
	Public ParamToUnit As Boolean
	Public intIstwertZahl As Integer
	Public AnaAdresse As String
	Public AnaZahl As String 'Anzeige analog
	Public RelFunkZahl As Integer
	Public Sonder As Boolean
	Public SonderFlag As String
	Public HexByte As Boolean
	Public Version As String
	Public StartText As String
	Public Pm As String
	Public Note As Boolean
	Public AdrZwei As String
	Public BlockZwei As String
	Public UhrForm As String
	Public UhrEna As Boolean
	Public Baud As String
	Public BaudAlt As String
	Public Port As String
	Public ok As Boolean
	Public Factory As String = "WERK04"
	Public Customer As String = "MEISTER"
	''' <summary>
	''' The hex string is converted to a Byte on assignment; it becomes the first byte of every
	''' telegram built in TelWert.
	''' </summary>
	Public SlaveAdress As Byte = "&HAE" 'Adresse Datakey
	Public Versuch As Integer = 1
	Public Fertigung As String = "FERTIGUNG" 'Zugangscode
	Public PortNummer As Byte
	Public PortModem As Byte
	Public Modem As Boolean
	Public OnLine As Boolean
	Public NeuesZ As Boolean 'Zustandsfolgetask wurde neugestartet?
	Public HS As Boolean 'Halbstromflag
	Public HSAlt As Boolean 'Halbstromflag
	Public ProtNummer As Byte
	Public buffer As Byte()
	Public o As Object 'Puffer für Aufrufwert
	Public DVStep As Integer
	Public CheckSumme As Integer
	Public DatenFehler As Integer
	''' <summary>
	''' Telegram buffer shared with the Form9 dialog: it is filled before ShowDialog and read back
	''' as the reply afterwards.
	''' </summary>
	Public TelWert(256) As Byte
	Public Zist As Integer
	Public DWert1 As Integer
	Public Dwert2 As Integer
	Public AdrH As String
	Public AdrL As String
	Public FTxt As String
	Public SwOffset As Integer
	Public DAdress As String 'Datenadresse für Relaisfunktioneinstellung eingeben
	Public BarMax As Integer
	Public BarIst As Integer
	Public DatenHolenAktiv As Boolean 'Verhindert das die TimerHandler sich selbst unterbrechen
	Public Task As String
	Public TaskAlt As String
	Public testA As Integer
	Public sinTest As Single
	Public sTest As String
	Public KennungKnae As String
	''' <summary>
	''' Holds up to 11 lines read between TypStart: and TypEnd:; FunkEnable reads indices 1 to 5,
	''' and MerkmaleHolen takes index 2 as AdrH.
	''' </summary>
	Public strType(10) As String
	Public IdentSoll(20) As String
	Public IdentUser As String
	Public IdentUnit As String
	Public Ident As Boolean
	Public SpgFaktorN As Integer
	Public SpgFaktorNalt As Integer
	Public SpgFaktorG As Integer
	Public SpgFaktorGalt As Integer
	Public FrequenzNenn As Integer
	Public FrequenzNennAlt As Integer
	Public Fnenn As Integer
	Public Nnenn As Integer
	Public DreieckN As Boolean
	Public DreieckG As Boolean
	Public D1 As Integer
	Public D2 As Integer
	Public D3 As Integer
	Public D4 As Integer
	Public D5 As Integer
	Public D6 As Integer
	Public strFertigungsNummer As String
	Public strFertigungsDatum As String
	Public strProgrammVersion As String
	Public strProgrammtype As String
	Public strProgrammDatum As String
	Public Auftrag As Integer
	Public NetzEna As Boolean
	Public GenEna As Boolean
	Public AnaEna As Boolean
	Public EinEna As Boolean
	Public RelEna As Boolean
	Public SpwEna As Boolean
	Public SonEna As Boolean
	Public ParaBytes As Integer
	Public Sollwertpfad As String
	Public KonPfad As String
	Public SpeicherDatum As String
	Public TitelText As String
	Public SWText As String
	Public sinNeuesSoll As Single
	Public sinSWmin As Single
	Public sinSWmax As Single
	Public bolFlag As Boolean
	Public Liste(10) As String
	Public RetListe As String
	Public RelFunkKenn(200) As String
	Public RelFunkText(200) As String
	Public AnaFunkKenn(200) As String
	Public AnaFunkText(200) As String
	Public RelFunkGeladen As Object = True
	Public IstKenn(100) As String
	Public IstOffset(100) As String
	Public strIstwertText(100) As String
	Public RelDruck(50) As String
	Public HighB As Integer
	Public LowB As Integer
	Public HighA As Integer
	Public LowA As Integer
	Public EADR As Integer
	Public ParamAusDatei As Boolean
	Public ParamAusGerät As Boolean
	Public RetFeA As String
	Public RetFeV As String
	Public RetFeS As String
	Public RetFeI As String
	Public Dateityp As String
	Public DateiTypParam As String
	Public KonDateiGeladen As Boolean
	Public Anadateigeladen As Boolean
	Public Hex30Geholt As Boolean
	Public Kenn As Integer
	''' <summary>
	''' Shared in/out buffer for Länge, Format1 to Format3 and RelTexte.
	''' </summary>
	Public strSollIst As String

	''' <summary>
	''' Identifies the parameter source, then parses the ParaStart:/ParaEnd: section of the .KPA
	''' file into the Para* arrays and the group list. On any error it shows a message and leaves
	''' KonDateiGeladen and intParameterZahl unchanged.
	''' </summary>
	Public Sub KonDateiLaden()
		Dim Z As Integer
		Dim K As Integer
		Dim ca, cb As Short
		Dim Zeile, MomZeile, Rest As String 'Aktuell gelesene Zeile

		' Upper-casing lets the IndexOf checks match ".stw" as well as ".STW".
		Dateityp = Dateityp.ToUpper()
		If ParamAusDatei = True Then
			If Dateityp.IndexOf(".STW") <> -1 Then
				' For .STW files the first 16 identifier bytes are zeroed, so Hex30Kennung takes
				' its Kennbytes(0) = 0 branch; image bytes 256..271 fill Kennbytes 16..31.
				For K = 0 To 15
					Kennbytes(K) = 0
				Next K
				For K = 256 To 271
					Kennbytes(K - 240) = bytSollwert(K)
				Next K
				ParamToUnit = False
				' Hex30Kennung runs only when no identification exists yet; if it still fails, the
				' load stops with message 52 of strtexte.
				If Hex30Geholt = False Then Call Hex30Kennung()
				If Hex30Geholt = False Then MsgBox(strtexte(52), MsgBoxStyle.Exclamation, "ParaWin") : GoTo Ende2
				Datei = KonPfad + "/A70-" + strProgrammtype + DateiKennung + ".KPA" 'KapFile 
			ElseIf Dateityp.IndexOf(".KMU") <> -1 Then
				' The identifier is cleared here; Hex30Kennung recognises KMU through Dateityp,
				' not through these bytes.
				K = CInt(ParaBytes / 256)
				K = K * 256
				For Z = 0 To 31
					Kennbytes(Z) = 0
					K = K + 1
				Next Z
				ParamToUnit = False
				If Hex30Geholt = False Then Call Hex30Kennung()
				If Hex30Geholt = False Then MsgBox(strtexte(52), MsgBoxStyle.Exclamation, "ParaWin") : GoTo Ende2
				strProgrammtype = "KMU       "
				Datei = KonPfad + "\" + strProgrammtype + DateiKennung + ".KPA" 'KapFile
			Else
				' The 32-byte identifier is taken from the start of the 256-byte block that
				' CInt(ParaBytes / 256) rounds to: ParaBytes 600 gives 2.34, so K = 512, while 700
				' gives 2.73, which rounds up to 768.
				K = CInt(ParaBytes / 256)
				K = K * 256
				For Z = 0 To 31
					Kennbytes(Z) = bytSollwert(K)
					K = K + 1
				Next Z
				ParamToUnit = False
				If Hex30Geholt = False Then Call Hex30Kennung()
				If Hex30Geholt = False Then MsgBox(strtexte(52), MsgBoxStyle.Exclamation, "ParaWin") : GoTo Ende2
				Datei = KonPfad + "\" + strProgrammtype + DateiKennung + ".KPA" 'KapFile

			End If
		End If
1:
		' When parameters come from the device, only the file name is rebuilt from the current
		' program type: .STW files use the "/A70-" prefix, and all other types use the backslash
		' form.
		If ParamAusGerät = True Then
			If Dateityp.IndexOf(".STW") <> -1 Then
				Datei = KonPfad + "/A70-" + strProgrammtype + DateiKennung + ".KPA" 'KapFile 
			Else
				Datei = KonPfad + "\" + strProgrammtype + DateiKennung + ".KPA" 'KapFile 
			End If
		End If
2:
		KapFile = Datei
		' MerkmaleHolen must run first: it sets AdrH, which the address parsing below needs, and
		' enable flags such as RelEna, which are used at the end. It also closes file 1 before the
		' file is reopened here.
		MerkmaleHolen(Datei)
		' For analogue units the function names must be loaded before the parameter texts are
		' built, since they are appended to the first 16 entries.
		If Dateityp.IndexOf(".ANI") <> -1 Then Call AnaFunkHolen()
		Try
			FileOpen(1, Datei, OpenMode.Input)
		Catch
			MsgBox("Can't open file " + Datei, MsgBoxStyle.Exclamation, "ParaWin")
			GoTo Ende2
		End Try
		Dim Zähler As Short = 0
		Dim Zähler2 As Short = 0
		' Lines before the ParaStart: label are skipped; reaching end of file first aborts the
		' load.
		Do
			Zeile = LineInput(1)
		Loop Until EOF(1) Or Zeile = "ParaStart:"
		If EOF(1) Then
			MsgBox("Label 'ParaStart:' missing in file " + Datei, MsgBoxStyle.Exclamation, "ParaWin")
			FileClose(1)
			GoTo Ende2
		End If
		K = 0
		grpmax = 0
		' Each line has the form text*address;kenn;min;max;dim. The text before '*' must not be
		' empty: IndexOf < 1 covers both a missing '*' and one at position 0, and either aborts.
		Do
			Zeile = LineInput(1)
			If Zeile <> "ParaEnd:" Then
			MomZeile = Zeile
			ca = CShort(Zeile.Length)
			cb = CShort(Zeile.IndexOf("*"))
			If cb < 1 Then MsgBox("Label '*' missing in " + Zeile + " " + Datei, MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende2
			Zeile = Zeile.Remove(cb, ca - cb)
			strParameterText(Zähler) = Zeile
			' A text containing "+++" marks a group heading. It is still stored as a parameter,
			' and its index is kept so the group can point to it.
			If Zeile.IndexOf("+++") <> -1 Then
				Gruppe(K) = Zeile + ";" + CStr(Zähler)
				grpmax = K
				K = K + 1
			End If
			Rest = MomZeile.Remove(0, cb + 1)
			MomZeile = Rest
			ca = CShort(MomZeile.Length)
			cb = CShort(MomZeile.IndexOf(";"))
			If cb < 1 Then GoTo Fehler1
			Zeile = MomZeile.Remove(cb, ca - cb).ToUpper
			ParaAdr(Zähler2) = Zeile
			' A two-character address is relative and gets AdrH from the type block as a prefix,
			' so "1A" with AdrH "01" becomes "011A".
			If Len(Zeile) = 2 Then ParaAdr(Zähler2) = AdrH + Zeile 'Hinter Adresse steht nur! 2-stellige Adresse: Dann AdrH addieren
			Rest = Rest.Remove(0, cb + 1)
			MomZeile = Rest
			ca = CShort(MomZeile.Length)
			cb = CShort(MomZeile.IndexOf(";"))
			If cb < 1 Then GoTo Fehler1
			Zeile = MomZeile.Remove(cb, ca - cb).ToUpper
			ParaKenn(Zähler2) = Zeile

			Rest = Rest.Remove(0, cb + 1)
			MomZeile = Rest
			ca = CShort(MomZeile.Length)
			cb = CShort(MomZeile.IndexOf(";"))
			If cb < 1 Then GoTo Fehler1
			' Min and max keep their original case; only address and kenn are upper-cased.
			Zeile = MomZeile.Remove(cb, ca - cb)
			ParaMin(Zähler2) = Zeile

			Rest = Rest.Remove(0, cb + 1)
			MomZeile = Rest
			ca = CShort(MomZeile.Length)
			cb = CShort(MomZeile.IndexOf(";"))
			If cb < 1 Then GoTo Fehler1
			Zeile = MomZeile.Remove(cb, ca - cb)
			ParaMax(Zähler2) = Zeile
			Rest = Rest.Remove(0, cb + 1)

			' Everything after the fourth ';' is taken as the dimension text without further
			' checks.
			ParaDim(Zähler2) = Rest
			' For analogue files, the function number for row n is the setpoint byte at &H20 + n,
			' and its name is appended when that number lies inside AnaFunkText.
			If Dateityp.IndexOf(".ANI") <> -1 And Zähler < 16 Then
				Dim AnaNmr As Integer = bytSollwert(CInt(Val("&H20") + Zähler))
				If AnaNmr <= UBound(AnaFunkText) Then strParameterText(Zähler) = strParameterText(Zähler) + AnaFunkText(AnaNmr)
			End If
			Zähler2 = Zähler2 + 1
			Zähler = Zähler + 1
			End If
		Loop While Not EOF(1) And Zeile <> "ParaEnd:"
		FileClose(1)
		GoTo Ende
' Reached from any field that lacks its ';' separator; the message shows the text of the line just
' stored.
Fehler1:
9997:
		MsgBox("Separator ';' missing in " + strParameterText(Zähler) + vbCrLf + Datei, MsgBoxStyle.Exclamation, "ParaWin")
		FileClose(1)
		GoTo Ende2
Ende:
9998:
		' Zähler counts parsed lines, headings included, and becomes the parameter count; relay
		' texts are loaded only when the type block enables relays.
		intParameterZahl = Zähler
		KonDateiGeladen = True
		If RelEna Then Call RelFunkHolen()
Ende2:
9999:
	End Sub

	''' <summary>
	''' Derives the .KPA file name from Dateityp and strProgrammtype without reading identifier
	''' bytes, then loads the type block. A .KMU type forces the program type "KMU" padded to ten
	''' characters, the same width Hex30Kennung builds from ten identifier bytes.
	''' </summary>
	Public Sub UnitType()
		Dateityp = Dateityp.ToUpper()
		If Dateityp.IndexOf(".STW") <> -1 Then
			Datei = KonPfad + "/A70-" + strProgrammtype + DateiKennung + ".KPA"
		Else
			If Dateityp.IndexOf(".KMU") <> -1 Then strProgrammtype = "KMU       " : KMU = True
			Datei = KonPfad + "\" + strProgrammtype + DateiKennung + ".KPA"
		End If
		KapFile = Datei
		MerkmaleHolen(Datei)
	End Sub

	''' <summary>
	''' Reads the lines between TypStart: and TypEnd: into strType, sets AdrH from the third entry
	''' and derives the enable flags through FunkEnable. bolFlag becomes True only when the block
	''' was read; if the file or label is missing it stays False and the flags keep their old
	''' values.
	''' </summary>
	Public Sub MerkmaleHolen(ByVal A As String)
		bolFlag = False
		Try
			FileOpen(1, A, OpenMode.Input)
		Catch
			MsgBox("Can't open file " + A, MsgBoxStyle.Exclamation, "ParaWin")
			GoTo Ende
		End Try
		Dim Counter As Byte = 0
		Dim Zeile As String
		Do
			Zeile = LineInput(1)
		Loop Until EOF(1) Or Zeile = "TypStart:"
		If EOF(1) Then
			MsgBox("Label 'TypStart:' missing in file " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
			FileClose(1)
			GoTo Ende
		End If
		Do
			Zeile = LineInput(1)
			' Checking the end label inside the loop keeps "TypEnd:" out of strType.
			If Zeile = "TypEnd:" Then Exit Do
			strType(Counter) = Zeile
			Counter = Counter + 1
		Loop Until EOF(1) Or Zeile = "TypEnd:"
		bolFlag = True
		FileClose(1)
		AdrH = strType(2)
		Call FunkEnable()
Ende:
9999:
		Exit Sub
	End Sub

	''' <summary>
	''' Decodes the numeric type-block entries. Entry 1 is a bit mask of feature flags, so "20" = 16
	''' + 4 sets RelEna and AnaEna and clears the others; bits 2 and 4 of entry 3 set Werk and Abgl;
	''' entry 4 is the block count.
	''' </summary>
	Public Sub FunkEnable()
		If (CLng(strType(1)) And 1) = 1 Then NetzEna = True Else NetzEna = False
		If (CLng(strType(1)) And 2) = 2 Then GenEna = True Else GenEna = False
		If (CLng(strType(1)) And 4) = 4 Then AnaEna = True Else AnaEna = False
		If (CLng(strType(1)) And 8) = 8 Then EinEna = True Else EinEna = False
		If (CLng(strType(1)) And 16) = 16 Then RelEna = True Else RelEna = False
		If (CLng(strType(1)) And 32) = 32 Then SpwEna = True Else SpwEna = False
		If (CLng(strType(1)) And 64) = 64 Then SonEna = True Else SonEna = False
		If (CLng(strType(3)) And 2) = 2 Then Werk = True Else Werk = False
		If (CLng(strType(3)) And 4) = 4 Then Abgl = True Else Abgl = False
		Bloecke = CInt(strType(4))
		' A count of 0 stands for 256 blocks.
		If Bloecke = 0 Then Bloecke = 256
		' The second-address settings are reset first, so an entry of "1", or one that ends early,
		' leaves them empty.
		AdrZwei = ""
		BlockZwei = ""
		UhrForm = ""
		UhrEna = False
		If strType(5) <> "1" Then
			Dim A, B As Integer
			Dim C, D As String
			D = strType(5) '	Zweite Adresse und Blockzahl eingeben	(0;1;0 für rein zyklischen Betrieb)
			C = D
			A = C.Length
			' Entry 5 reads address;blocks;clock, so "3C;2;HH:MM" gives AdrZwei "3C", BlockZwei
			' "2" and UhrForm "HH:MM". A missing or leading ';' ends the parse early, keeping the
			' fields set so far.
			B = C.IndexOf(";") 'Zweite Adresse
			If B < 1 Then Exit Sub
			AdrZwei = C.Remove(B, A - B).ToUpper
			D = D.Remove(0, B + 1)
			C = D
			A = C.Length
			B = C.IndexOf(";") 'Blockzahl
			If B < 1 Then Exit Sub
			BlockZwei = C.Remove(B, A - B).ToUpper
			UhrForm = D.Remove(0, B + 1)

			If UhrForm <> "" Then UhrEna = True
		End If

	End Sub
	''' <summary>
	''' Decodes the identifier bytes into program type, version, dates, serial number and IdentUnit,
	''' and sets Dateityp and Hex30Geholt. It tells three layouts apart: KMU (first two bytes
	''' forming 402, or a .KMU Dateityp); a zero first byte with binary fields from byte 16 on; and
	''' a nonzero first byte, where the first ten bytes are the type name.
	''' </summary>
	Public Sub Hex30Kennung()
		' The results are cleared first, so a failed device read leaves empty strings, and Ende
		' pads IdentUnit to "0000".
		strProgrammtype = ""
		strProgrammDatum = ""
		strProgrammVersion = ""
		IdentUnit = ""
		strFertigungsNummer = ""
		KMU = False

		Dim A As Integer
		Dim C As Integer = Kennbytes(0) * 256 + Kennbytes(1)

		Dim b As Integer = -1
		If Dateityp <> "" Then b = Dateityp.IndexOf(".KMU")

		If C = 402 Or b <> -1 Then
			Dateityp = "*.KMU"
			KMU = True
			strProgrammtype = "KMU       "
			strProgrammDatum = ""
			strProgrammVersion = ""
			IdentUnit = "4171"
			strFertigungsNummer = ""
			Hex30Geholt = True
		Else
			If Kennbytes(0) = 0 Then
				Dateityp = "*.STW"
				IdentUnit = Hex(Kennbytes(16) * 256 + Kennbytes(17))
				strFertigungsNummer = CStr(Kennbytes(18) * 256 + Kennbytes(19))
				Dim Tag, Monat, Jahr As String
				Tag = CStr(Kennbytes(20))
				Monat = CStr(Kennbytes(21))
				Jahr = CStr(Kennbytes(22))
				If Len(Tag) = 1 Then Tag = "0" + Tag
				If Len(Monat) = 1 Then Monat = "0" + Monat
				If Len(Jahr) = 1 Then Jahr = "0" + Jahr
				' Years are compared as strings: a two-digit year above "80" gets the prefix "19"
				' and any other gets "20", so byte 5 becomes "05" and then receives "20".
				If Jahr > "80" Then Jahr = "19" + Jahr Else Jahr = "20" + Jahr
				strProgrammtype = CStr(Kennbytes(23))
				Do While Len(strProgrammtype) < 3
					strProgrammtype = "0" + strProgrammtype
				Loop
				strProgrammVersion = CStr(Kennbytes(24))
				strFertigungsDatum = Tag + "." + Monat + "." + Jahr 'ab hier Feldbus!!!
				Tag = CStr(Kennbytes(25))
				Monat = CStr(Kennbytes(26))
				Jahr = CStr(Kennbytes(27))
				If Len(Tag) = 1 Then Tag = "0" + Tag
				If Len(Monat) = 1 Then Monat = "0" + Monat
				If Len(Jahr) = 1 Then Jahr = "0" + Jahr
				If Jahr > "80" Then Jahr = "19" + Jahr Else Jahr = "20" + Jahr
				strProgrammDatum = Tag + "." + Monat + "." + Jahr
				' A setpoint byte at &HA0 other than 0 or 255 overrides the type, version and
				' program date taken from the identifier.
				If bytSollwert(&HA0) <> 0 And bytSollwert(&HA0) <> 255 Then
					strProgrammtype = CStr(bytSollwert(&HA0))
					Do While Len(strProgrammtype) < 3
						strProgrammtype = "0" + strProgrammtype
					Loop
					strProgrammVersion = CStr(bytSollwert(&HA1))
					Tag = CStr(bytSollwert(&HA2))
					Monat = CStr(bytSollwert(&HA3))
					Jahr = CStr(bytSollwert(&HA4))
					If Len(Tag) = 1 Then Tag = "0" + Tag
					If Len(Monat) = 1 Then Monat = "0" + Monat
					If Len(Jahr) = 1 Then Jahr = "0" + Jahr
					If Jahr > "80" Then Jahr = "19" + Jahr Else Jahr = "20" + Jahr
					strProgrammDatum = Tag + "." + Monat + "." + Jahr
				End If
				' When ParamToUnit is False and parameters come from a file, no device is asked:
				' identifier bytes 16..31 are copied back into image bytes 256..271, and decoding
				' jumps to weiter.
				If Not ParamToUnit Then
					If ParamAusDatei = True Then
						Hex30Geholt = True
						If KMU Then GoTo weiter
						For A = 0 To 15
							bytSollwert(A + 256) = Kennbytes(A + 16)
						Next A
					End If
					If ParamAusDatei = True Then GoTo weiter
				End If
				' Otherwise the device is queried. The telegram in TelWert is handed to a modal
				' Form9 dialog up to three times, and DatenFehler = 0 after a dialog counts as
				' success.
				For A = 0 To 2
					bolFlag = False
					TelWert(0) = SlaveAdress
					TelWert(1) = 55 '&H37
					TelWert(2) = 7
					TelWert(3) = 5
					TelWert(4) = 1
					TelWert(5) = "&HA0"
					TelWert(6) = 8
					Dim Dialog As New Form9
					Dim DR As DialogResult
					DR = Dialog.ShowDialog()
					Dialog.Dispose()
					If DatenFehler = 0 Then Exit For
				Next A
				' A is still 3 after the loop only when all three attempts failed.
				If A = 3 Then MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin") : GoTo Ende

				' The reply is read back from TelWert: byte 4 is the type, byte 5 the version, and
				' bytes 6..8 the day, month and year of the program date.
				strProgrammtype = CStr(TelWert(4))
				Do While Len(strProgrammtype) < 3
					strProgrammtype = "0" + strProgrammtype
				Loop
				strProgrammVersion = CStr(TelWert(5))
				Tag = CStr(TelWert(6))
				Monat = CStr(TelWert(7))
				Jahr = CStr(TelWert(8))
				If Len(Tag) = 1 Then Tag = "0" + Tag
				If Len(Monat) = 1 Then Monat = "0" + Monat
				If Len(Jahr) = 1 Then Jahr = "0" + Jahr
				If Jahr > "80" Then Jahr = "19" + Jahr Else Jahr = "20" + Jahr
				strProgrammDatum = Tag + "." + Monat + "." + Jahr
				Hex30Geholt = True
			End If

			'A0-A4 !!!!!!!!!!!!!!!!!
weiter:
			' Handles the layout with a name in the first ten bytes; the zero-first-byte path also
			' reaches this label but skips the block because Kennbytes(0) is 0.
			If Kennbytes(0) <> 0 Then
				Dim Tag, Monat, Jahr As String
				Dateityp = ""
				Auftrag = 0
				strProgrammtype = ""
				' ChrW of each of the ten bytes builds the type name, so its length is always 10,
				' which gives the Remove(3, ...) below enough characters.
				For A = 0 To 9
					strProgrammtype = strProgrammtype + ChrW(Kennbytes(A))
				Next A
				strProgrammVersion = CStr(Kennbytes(11))
				Tag = CStr(Kennbytes(13))
				Monat = CStr(Kennbytes(14))
				Jahr = CStr(Kennbytes(15))
				If Len(Tag) = 1 Then Tag = "0" + Tag
				If Len(Monat) = 1 Then Monat = "0" + Monat
				If Len(Jahr) = 1 Then Jahr = "0" + Jahr
				If Jahr > "80" Then Jahr = "19" + Jahr Else Jahr = "20" + Jahr
				strProgrammDatum = Tag + "." + Monat + "." + Jahr
				Tag = CStr(Kennbytes(20))
				Monat = CStr(Kennbytes(21))
				Jahr = CStr(Kennbytes(22))
				If Len(Tag) = 1 Then Tag = "0" + Tag
				If Len(Monat) = 1 Then Monat = "0" + Monat
				If Len(Jahr) = 1 Then Jahr = "0" + Jahr
				If Jahr > "80" Then Jahr = "19" + Jahr Else Jahr = "20" + Jahr
				strFertigungsDatum = Tag + "." + Monat + "." + Jahr
				strFertigungsNummer = CStr(Kennbytes(18) * 256 + Kennbytes(19))
				IdentUnit = "4171"
				Hex30Geholt = True
				' Names containing "KNAE" are NAE units; their voltage factor and U/F/V flags come
				' from image bytes &H7F and &H7E, or from the device reply when not reading from a
				' file.
				If strProgrammtype.IndexOf("KNAE") <> -1 Then
					Dateityp = "*.NAE"
					Dim E As String
					If ParamAusDatei = True Then
						SpgFaktorN = bytSollwert(&H7F)
						A = bytSollwert(&H7E)
						E = ""
						' Each flag bit adds a letter, so a value of 5 yields "U V ".
						If (A And 1) = 1 Then E = E + "U "
						If (A And 2) = 2 Then E = E + "F "
						If (A And 4) = 4 Then E = E + "V "
						KennungKnae = E
					ElseIf ParamAusDatei = False Then
						For A = 0 To 2
							bolFlag = False
							TelWert(0) = SlaveAdress
							TelWert(1) = 55 '&H37
							TelWert(2) = 7
							TelWert(3) = 5
							TelWert(4) = 1
							TelWert(5) = CByte(Val("&H7E"))
							TelWert(6) = 2
							Dim Dialog As New Form9
							Dim DR As DialogResult
							DR = Dialog.ShowDialog()
							Dialog.Dispose()
							If DatenFehler = 0 Then Exit For
						Next A
						If A = 3 Then MsgBox(strtexte(41), MsgBoxStyle.Exclamation, "ParaWin") : GoTo Ende
						SpgFaktorN = TelWert(5)
						A = TelWert(4)
						E = ""
						If (A And 1) = 1 Then E = E + "U "
						If (A And 2) = 2 Then E = E + "F "
						If (A And 4) = 4 Then E = E + "V "
						KennungKnae = E
					End If
				Else
					' Otherwise characters 2 to 4 of the name form the extension, so a name
					' starting "X101" gives "*.101".
					Dateityp = strProgrammtype.Remove(0, 1)
					A = Len(Dateityp)
					Dateityp = Dateityp.Remove(3, A - 3)
					Dateityp = "*." + Dateityp
					If Dateityp = "*.101" Or Dateityp = "*.102" Or Dateityp = "*.111" Or Dateityp = "*.112" Then
						SpgFaktorN = bytSollwert(12)
						SpgFaktorG = bytSollwert(13)
						'ab 30B  
						IdentUnit = Hex(bytSollwert(8) * 256 + bytSollwert(9))
						If Not ParamAusDatei And Not ParamAusGerät Then IdentUnit = "0000"
						' The order number combines three bytes: byte 23 as the highest part,
						' followed by bytes 16 and 17.
						Auftrag = CInt(Kennbytes(23) * 65536 + Kennbytes(16) * 256 + Kennbytes(17))
					End If
					If Dateityp = "*.1KE" Or Dateityp = "*.2KE" Then IdentUnit = Hex(Kennbytes(16) * 256 + Kennbytes(17))
					If Dateityp = "*.IW#" Then IdentUnit = CStr(bytSollwert(10) * 256 + bytSollwert(11))
				End If
			End If
		End If
Ende:
		' IdentUnit is left-padded with zeros to four characters, so a Hex result of "AE" becomes
		' "00AE".
		If Len(IdentUnit) < 4 Then
			Do While Len(IdentUnit) < 4
				IdentUnit = "0" + IdentUnit
			Loop
		End If
	End Sub
	''' <summary>
	''' Right-aligns strSollIst in a field of seven characters with leading spaces, so "12.5"
	''' becomes "   12.5"; longer strings stay unchanged.
	''' </summary>
	Public Sub Länge()
		Do While Len(strSollIst) < 7
			strSollIst = " " + strSollIst
		Loop
	End Sub
	''' <summary>
	''' Ensures strSollIst has a decimal part by appending the separator and "0" when there is none,
	''' then pads it with Länge.
	''' </summary>
	Public Sub Format1()
		Dim PosPunkt As Integer
		Dim StrPunkt, A As String
		' Converting 4.5 to a string uses the current culture, so comparing the result with "4.5"
		' detects whether the decimal separator is a point or a comma.
		A = 4.5
		If A = "4.5" Then StrPunkt = "." Else StrPunkt = ","
		PosPunkt = strSollIst.IndexOf(StrPunkt)
		If PosPunkt = -1 Then strSollIst = strSollIst + StrPunkt + "0"
		Call Länge()
	End Sub
	''' <summary>
	''' Brings strSollIst to two decimals before padding it to seven characters: "12" becomes
	''' "12.00", and "12.5" (separator at length - 2) becomes "12.50".
	''' </summary>
	Public Sub Format2()
		Dim PosPunkt As Integer
		Dim StrPunkt, A As String
		Dim StrLen As Integer
		A = 4.5
		If A = "4.5" Then StrPunkt = "." Else StrPunkt = ","
		PosPunkt = strSollIst.IndexOf(StrPunkt)
		If PosPunkt = -1 Then strSollIst = strSollIst + StrPunkt + "00" : GoTo Ende
		StrLen = Len(strSollIst)
		If PosPunkt = StrLen - 2 Then strSollIst = strSollIst + "0"
Ende:
		Call Länge()
	End Sub
	''' <summary>
	''' Brings strSollIst to three decimals: "12" becomes "12.000"; "12.5" has its separator at
	''' length - 2 and gets "00", giving "12.500"; "12.55" gets one "0".
	''' </summary>
	Public Sub Format3()
		Dim PosPunkt As Integer
		Dim StrPunkt, A As String
		Dim StrLen As Integer
		A = 4.5
		If A = "4.5" Then StrPunkt = "." Else StrPunkt = ","
		PosPunkt = strSollIst.IndexOf(StrPunkt)
		If PosPunkt = -1 Then strSollIst = strSollIst + StrPunkt + "000" : GoTo Ende
		StrLen = Len(strSollIst)
		If PosPunkt = StrLen - 3 Then strSollIst = strSollIst + "0"
		If PosPunkt = StrLen - 2 Then strSollIst = strSollIst + "00"
		' The length is read again because the appends above have changed it.
		StrLen = Len(strSollIst)
		If PosPunkt = StrLen - 1 Then strSollIst = strSollIst + "0"
Ende:
		Call Länge()
	End Sub

	''' <summary>
	''' Sets Ident when the user code equals the unit's IdentUnit or any non-empty IdentSoll entry
	''' from index 0 to 20; empty IdentSoll entries are skipped.
	''' </summary>
	Public Sub TestIdent()
		Ident = False
		If IdentUser = IdentUnit Then Ident = True : Exit Sub
		For A As Integer = 0 To 20
			If IdentUser = IdentSoll(A) Then If IdentSoll(A) <> "" Then Ident = True : Exit For
		Next
	End Sub
	''' <summary>
	''' Loads an actual-value section of the .KPA file. The start label is built from Task but the
	''' end label from A, so a caller must keep both naming the same section.
	''' </summary>
	Public Sub IstAnaDatei(ByVal A As String)
		'Aktuelle Werte holen, Referenzdatei bestimmen
		Dim Datei As String
		If Dateityp.IndexOf(".STW") <> -1 Then Datei = KonPfad + "/A70-" + strProgrammtype + DateiKennung + ".KPA" Else Datei = KonPfad + "\" + strProgrammtype + DateiKennung + ".KPA"
		KapFile = Datei
		Call MerkmaleHolen(Datei)
		' Aborts when DatenFehler is nonzero.
		If DatenFehler <> 0 Then GoTo Ende2

		Try
			FileOpen(1, Datei, OpenMode.Input)
		Catch
			MsgBox("Error A3 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
			GoTo Ende2
		End Try
		Dim MomZeile, Rest As String
		Dim K, HK As Short
		Dim Zeile As String
		Dim Zähler2 As Short = 0
		Dim Zähler3 As Short = 0

		Do
			Zeile = LineInput(1)
		Loop Until EOF(1) Or Zeile = Task + "Start:"
		If EOF(1) Then MsgBox("Error 04 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende2

		' The first line after the label has the form text*address,count and supplies only
		' AnaAdresse and AnaZahl.
		Zeile = LineInput(1) 'Nullzeile
		MomZeile = Zeile
		K = CShort(Zeile.Length)
		HK = CShort(Zeile.IndexOf("*"))
		If HK < 1 Then MsgBox("Error 5 Actual Values", MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende2
		Zeile = Zeile.Remove(HK, K - HK)
		Rest = MomZeile.Remove(0, HK + 1)
		K = CShort(Rest.Length)
		HK = CShort(Rest.IndexOf(","))
		AnaAdresse = Rest.Remove(HK, K - HK).ToUpper
		AnaZahl = Rest.Remove(0, HK + 1)

		Zähler2 = 0
		Zähler3 = 0
		Do
			Zeile = LineInput(1)
			If Zeile <> A + "End:" Then
				MomZeile = Zeile
				K = CShort(Zeile.Length)
				HK = CShort(Zeile.IndexOf("*"))
				If HK < 1 Then MsgBox("Error 5" + A + "End:", MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende2
				Zeile = Zeile.Remove(HK, K - HK)
				strIstwertText(Zähler3) = Zeile
				Rest = MomZeile.Remove(0, HK + 1)
				K = CShort(Rest.Length)
				HK = CShort(Rest.IndexOf(","))
				If HK < 1 Then MsgBox("Error 5" + A + "End:", MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende2
				' Rest is offset,kenn; the offset is upper-cased, and kenn is kept as it is.
				IstOffset(Zähler2) = Rest.Remove(HK, K - HK).ToUpper
				IstKenn(Zähler2) = Rest.Remove(0, HK + 1)
				' For relay rows whose offset,kenn is not "00,00", RelTexte puts the assigned
				' function name into strSollIst, which is then appended to the row text.
				If A = "IstRel" And Rest <> "00,00" Then RelTexte(Zähler3) : strIstwertText(Zähler3) = strIstwertText(Zähler3) + strSollIst
				If Dateityp.IndexOf(".ANI") <> -1 And Zähler3 < 16 And Rest <> "00,00" Then
					Dim AnaNmr As Integer = bytSollwert(CInt(Val("&H20") + Zähler3))
					If AnaNmr <= UBound(AnaFunkText) Then strIstwertText(Zähler3) = strIstwertText(Zähler3) + AnaFunkText(AnaNmr)
				End If
				Zähler2 = CShort(Zähler2 + 1)
				Zähler3 = CShort(Zähler3 + 1)
			End If
		Loop While Not EOF(1) And Zeile <> A + "End:"
		FileClose(1)
		' Zähler3 and Zähler2 advance together, so the count equals the number of stored rows.
		intIstwertZahl = Zähler3
		Anadateigeladen = True
Ende2:
9999:
	End Sub

	''' <summary>
	''' Looks up the relay function assigned to row a and returns its name in strSollIst. If the
	''' code is not in the RelFunkKenn table, it returns "Flag" plus the raw code. The row selects a
	''' setpoint address for each family of Dateityp, and rows without an address leave strSollIst
	''' empty.
	''' </summary>
	Public Sub RelTexte(ByVal a As Integer)
		'Relaisfunktionstexte schreiben
		Dim DAdress As String
		strSollIst = ""
		If Dateityp.IndexOf(".STW") <> -1 Then
			Select Case a
				Case 1 : DAdress = "b0"
				Case 4 : DAdress = "b2"
				Case 5 : DAdress = "b4"
				Case 8 : DAdress = "b6"
				Case 9 : DAdress = "b8"
				Case 10 : DAdress = "ba"
				Case 11 : DAdress = "bc"
				Case 12 : DAdress = "be"
				Case 13 : DAdress = "c0"
				Case 14 : DAdress = "c2"
				Case 15 : DAdress = "c4"
				Case 16 : DAdress = "c6"
				Case 17 : DAdress = "c8"
				Case 18 : DAdress = "ca"
				Case 19 : DAdress = "cc"
				Case 20 : DAdress = "ce"
				Case 21 : DAdress = "d0"
				Case 22 : DAdress = "d2"
				Case 23 : DAdress = "d4"
				Case 24 : DAdress = "d6"
				Case 25 : DAdress = "d8"
				Case 26 : DAdress = "da"
				Case 2, 3, 6, 7 : Exit Sub
				Case Else : Exit Sub
			End Select
		ElseIf Dateityp.IndexOf(".101") <> -1 Or Dateityp.IndexOf(".102") <> -1 Or Dateityp.IndexOf(".111") <> -1 Or Dateityp.IndexOf(".112") <> -1 Then
			Select Case a
				'Normale Ungarbeiter
				Case 1 : DAdress = "154"
				Case 4 : DAdress = "152"
				Case 5 : DAdress = "150"
				Case 8 : DAdress = "14e"
				Case 9 : DAdress = "164"
				Case 10 : DAdress = "162"
				Case 11 : DAdress = "160"
				Case 12 : DAdress = "15e"
				Case 13 : DAdress = "176" 'Reserve 36      
				Case 14 : DAdress = "166" 'Reserve 32.3    
				Case 15 : DAdress = "16a" 'Reserve 32.2    
				Case 16 : DAdress = "16e" 'Reserve 32.1    
				Case 17 : DAdress = "172" 'Reserve 32.0    
				Case 18 : DAdress = "156" 'Relaisreserve1  
				Case 19 : DAdress = "15a" 'Relaisreserve2  
				Case 20 : DAdress = "15c" 'Relaisreserve3  
				Case 21 : DAdress = "158" 'Relaisreserve4  
				Case 22 : DAdress = "174" '"Reserve 37.7"  
				Case 23 : DAdress = "170" '"Reserve 37.4"  
				Case 24 : DAdress = "16c" '"Reserve 37.1"  
				Case 25 : DAdress = "168" '"Reserve 37.0"  
				Case 26 : DAdress = "178" '"Reserve 33.4"
				Case 28 : DAdress = "17a" '"Reserve 39.0 (erster Thy Impuls) 
				Case 29 : DAdress = "17c" '"Reserve 39.1                      
				Case 30 : DAdress = "17e" '"Reserve 39.2                      
				Case 31 : DAdress = "180" '"Reserve 39.3                      
				Case 32 : DAdress = "182" '"Reserve 39.4                      
				Case 33 : DAdress = "184" '"Reserve 39.5                      
				Case 34 : DAdress = "186" '"Reserve 39.6                      
				Case 35 : DAdress = "188" '"Reserve 39.7 (letzter TY-Impuls)  
				Case 36 : DAdress = "18a" '"Reserve 3A.0 (erster Impuls)      
				Case 37 : DAdress = "18c" '"Reserve 3A.1 (letzter Impuls)     
				Case 38 : DAdress = "18e" '"Reserve 3A.2 (erster Impuls)      
				Case 39 : DAdress = "190" '"Reserve 3A.3                      
				Case 40 : DAdress = "192" '"Reserve 3A.4                      
				Case 41 : DAdress = "194" '"Reserve 3A.5                      
				Case 42 : DAdress = "196" '"Reserve 3A.6                      
				Case 43 : DAdress = "198" '"Reserve 3A.7 (Letzter TY-Impuls)  
				Case 2, 3, 6, 7, 27 : Exit Sub
				Case Else : Exit Sub
			End Select
		ElseIf Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
			' NAE oder KMU
			Select Case a
				Case 1 : DAdress = "d0"
				Case 5 : DAdress = "d2"
				Case 6 : DAdress = "d4"
				Case 7 : DAdress = "d6"
				Case 8 : DAdress = "d8"
				Case 9 : DAdress = "da"
				Case 10 : DAdress = "dc"
				Case 2, 3, 4 : Exit Sub
				Case Else : Exit Sub
			End Select
		ElseIf Dateityp.IndexOf(".ANI") <> -1 Then
			Select Case a
				Case 0 : Exit Sub
				Case 1 : DAdress = "20"
				Case 2 : DAdress = "21"
				Case 3 : DAdress = "22"
				Case 4 : DAdress = "23"
				Case 5 : DAdress = "24"
				Case 6 : DAdress = "25"
				Case 7 : DAdress = "26"
				Case 8 : DAdress = "27"
				Case 9 : DAdress = "28"
				Case 10 : DAdress = "29"
				Case 11 : DAdress = "2A"
				Case 12 : DAdress = "2B"
				Case 13 : DAdress = "2C"
				Case 14 : DAdress = "2D"
				Case 15 : DAdress = "2E"
				Case 16 : DAdress = "2F"
			End Select
			' Analogue units store a single byte, which is compared numerically with each
			' RelFunkKenn entry; rows 17 and above that find no match keep an empty result.
			Dim AnaNmr As Integer = bytSollwert(CInt(Val("&H" + DAdress)))
			Dim Zähler As Integer = 0
			' The Do loop runs once before testing, so entry 0 is compared even when RelFunkZahl
			' is 0.
			Do
				If AnaNmr = CDbl(RelFunkKenn(Zähler)) Then strSollIst = RelFunkText(Zähler) : GoTo Ende
				Zähler = Zähler + 1
			Loop While Zähler < RelFunkZahl
			If a >= 17 Then GoTo Ende
			strSollIst = "Flag " + CStr(AnaNmr)
			GoTo Ende
		End If
		' Other families store a 16-bit word, high byte first: bytes 1 and 2 give 258, hex "102",
		' padded to "0102". Hex returns upper case, which matches the upper-cased RelFunkKenn
		' entries.
		Dim i As Integer = CInt(Val("&H" + DAdress))
		DAdress = Hex(bytSollwert(i) * 256 + bytSollwert(i + 1))
		If Len(DAdress) < 4 Then
			Do While Len(DAdress) < 4
				DAdress = "0" + DAdress
			Loop
		End If
		Dim ii As Integer = 0
		Do
			If DAdress = RelFunkKenn(ii) Then strSollIst = RelFunkText(ii) : GoTo Ende
			ii = ii + 1
		Loop While ii < RelFunkZahl
		strSollIst = "Flag " + DAdress
Ende:
	End Sub
	''' <summary>
	''' Reads text*code lines between RelFunkStart: and RelFunkEnd: into the parallel arrays
	''' RelFunkText and RelFunkKenn. The code is upper-cased so RelTexte can compare it with Hex
	''' output, and RelFunkZahl holds the number of entries.
	''' </summary>
	Public Sub RelFunkHolen()
		Dim Datei As String
		If Dateityp.IndexOf(".STW") <> -1 Then Datei = KonPfad + "/A70-" + strProgrammtype + DateiKennung + ".KPA" Else Datei = KonPfad + "\" + strProgrammtype + DateiKennung + ".KPA"
		Try
			FileOpen(1, Datei, OpenMode.Input)
		Catch
			MsgBox("Error F3 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
			GoTo Ende
		End Try
		Dim Zeile As String
		Dim Zähler As Short = 0
		Dim Zähler2 As Short = 0

		Do
			Zeile = LineInput(1)
		Loop Until EOF(1) Or Zeile = "RelFunkStart:"
		If EOF(1) Then MsgBox("Error F4 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende
		Dim K, HK As Short
		Dim MomZeile, Rest As String
		Zähler2 = 0
		Zähler = 0
		Do
			Zeile = LineInput(1)
			If Zeile <> "RelFunkEnd:" Then
				MomZeile = Zeile
				K = CShort(Zeile.Length)
				HK = CShort(Zeile.IndexOf("*"))
				If HK < 1 Then MsgBox("Error 5, RelFunkEnd", MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende
				Zeile = Zeile.Remove(HK, K - HK)
				RelFunkText(Zähler2) = Zeile
				Rest = MomZeile.Remove(0, HK + 1)
				RelFunkKenn(Zähler) = Rest.ToUpper
				Zähler = CShort(Zähler + 1)
				Zähler2 = CShort(Zähler2 + 1)
			End If
		Loop While Not EOF(1) And Zeile <> "RelFunkEnd:"
		FileClose(1)
		RelFunkZahl = Zähler2
		RelFunkGeladen = True
Ende:
9999:
	End Sub

	''' <summary>
	''' Reads text*number lines between AnaFunkStart: and AnaFunkEnd:. The number is the index into
	''' AnaFunkText, so the table may have gaps and the numbers must lie between 0 and 200. The path
	''' always uses the backslash form.
	''' </summary>
	Public Sub AnaFunkHolen()
		Dim Datei As String
		Datei = KonPfad + "\" + strProgrammtype + DateiKennung + ".KPA"
		Try
			FileOpen(1, Datei, OpenMode.Input)
		Catch
			MsgBox("Error F3 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin")
			GoTo Ende
		End Try
		Dim Zeile As String
		Dim Zähler As Short = 0
		Dim Zähler2 As Short = 0

		Do
			Zeile = LineInput(1)
		Loop Until EOF(1) Or Zeile = "AnaFunkStart:"
		If EOF(1) Then MsgBox("Error F4 " + strProgrammtype, MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende
		Dim K, HK As Short
		Dim MomZeile, Rest As String
		Zähler2 = 0
		Zähler = 0
		Do
			Zeile = LineInput(1)
			If Zeile <> "AnaFunkEnd:" Then
				MomZeile = Zeile
				K = CShort(Zeile.Length)
				HK = CShort(Zeile.IndexOf("*"))
				If HK < 1 Then MsgBox("Error 5, RelFunkEnd", MsgBoxStyle.Exclamation, "ParaWin") : FileClose(1) : GoTo Ende
				Zeile = Zeile.Remove(HK, K - HK)
				Rest = MomZeile.Remove(0, HK + 1)
				' A later line with the same number replaces the earlier text.
				AnaFunkText(CInt(Val(Rest))) = Zeile
				Zähler = CShort(Zähler + 1)
				Zähler2 = CShort(Zähler2 + 1)
			End If
		Loop While Not EOF(1) And Zeile <> "AnaFunkEnd:"
		FileClose(1)
Ende:
9999:
	End Sub

End Module
