' Rebuilds the IstwertFenster list from the current telegram bytes, but only when TelegrammNeu
' differs from TelegrammAlt. For each of intIstwertZahl entries it reads a code from IstKenn and a
' hex offset from IstOffset, takes one, two or three bytes from TelWert at 4 plus that offset,
' formats them as a hex string and passes it to the WertAnzeigen routine for that code. Each entry
' then adds one list line built from the shared strSollIst and the entry's strIstwertText. On the
' normal path IntDatenholen is disabled while this runs and enabled again at the end, and
' TelegrammAlt is updated so that an unchanged telegram skips the rebuild.
Option Strict Off
Option Explicit On
Partial Public Class Form1
	
	Private Sub IstwerteZeigen()
		
		' IntDatenholen stays disabled for the whole rebuild and is enabled again only at the end
		' of the normal path. The DatenFehler exit below leaves it disabled.
		IntDatenholen.Enabled = False
		MenuItem19.Enabled = True
		IstWerteOn = True
		ProgressBar2.Value = 0
		' The analog progress display is stopped and hidden, and ProgressBar2 is reset to 0, so no
		' stale progress shows while the list is up.
		ProgBarAnalog.Enabled = False
		ProgressBar2.Visible = False
		
		
		' The list is rebuilt only when the telegram has changed. With an identical telegram,
		' everything inside is skipped and the list keeps its current items.
		If TelegrammNeu <> TelegrammAlt Then
			Dim Offset As Integer
			Dim Zaehler As Integer
			Dim ZeigerIndex As Integer
			Dim IstWertText As String 'In dieser String wird der Hex String zusammengesetzt und dann angezeigt
			' The current scroll position is saved before Clear, which would otherwise reset it.
			' It is restored after the list is refilled, so the user stays at the same place
			' between updates.
			ZeigerIndex = IstwertFenster.TopIndex
			IstwertFenster.Visible = True
			' With SelectionMode.None the user cannot select lines, so the list only displays
			' values.
			IstwertFenster.SelectionMode = SelectionMode.None
			Zaehler = 0
			IstwertFenster.Items.Clear()
			
			' DatenFehler is checked after the list has been cleared, so the user sees an empty
			' list along with the message. Exit Sub also skips the TelegrammAlt update and the
			' re-enabling of IntDatenholen at the end.
			If DatenFehler Then
				MsgBox(strtexte(122), MsgBoxStyle.Exclamation, "ParaWin")
				CloseAnalog()
				Exit Sub
			End If
			
			' If IstWerteGeholt is False, the list stays cleared and empty, but TelegrammAlt is
			' still updated below.
			If IstWerteGeholt Then
				' Do ... Loop While tests at the bottom, so the body runs once for entry 0 even
				' when intIstwertZahl is 0 or less. This relies on IstKenn, IstOffset and
				' strIstwertText having at least one element.
				Do 
					
					' strSollIst is shared state read when the line is added below. It is reset on
					' each pass so that text from the previous entry cannot carry over when this
					' entry's branch leaves it unchanged.
					strSollIst = ""
					Länge()
					' Codes are compared as exact strings, such as "0A" or "D2". There is no Case
					' Else, so an unlisted code behaves like "00": nothing is decoded, and the
					' line gets an empty strSollIst prefix plus the entry's text.
					Select Case IstKenn(Zaehler)
						
						Case "00"
							
						Case "01"
							' IstOffset holds a hex offset that counts from 4 bytes into TelWert.
							' For example, IstOffset "0A" gives 4 + 10 = 14. Val returns 0 for
							' text it cannot read, so a malformed offset reads at index 4.
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							' Two bytes are combined high byte first. For example, TelWert(14) =
							' &H12 and TelWert(15) = &H34 give &H1234, which is shown as "1234".
							' Hex drops leading zeros, so bytes 00 05 give "5".
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen01("", IstWertText)
							
						Case "02"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen02("", IstWertText)
							
						Case "03"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen03("", IstWertText)
							
						Case "04"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen04("", IstWertText)
							
							
						Case "05"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen05("", IstWertText)
							
						Case "06"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen06("", IstWertText)
							
						Case "07"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen07("", IstWertText)
							
						Case "08"
							' Single-byte codes read only TelWert at the offset, so the hex text
							' has one or two digits. For example, the byte &H0F gives "F".
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen08("", IstWertText)
							
						Case "09"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen09("", IstWertText)
							
						Case "0A"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen0A("", IstWertText)
							
						Case "0B"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen0B("", IstWertText)
							
						Case "0C"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen0C("", IstWertText)
							
						Case "0D"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen0D("", IstWertText)
							
						Case "0E"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen0E("", IstWertText)
							
						Case "0F"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen0F("", IstWertText)
							
						Case "10"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen10("", IstWertText)
							
						Case "11"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen11("", IstWertText)
							
						Case "12"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen12("", IstWertText)
							
						Case "13"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen13("", IstWertText)
							
						Case "14"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen14("", IstWertText)
							
						Case "15"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen15("", IstWertText)
							
						Case "16"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen16("", IstWertText)
							
						Case "17"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen17("", IstWertText)
							
						Case "18"
							
							' Code "18" sits among the single-byte codes but reads two bytes, high
							' byte first, like "01" to "07".
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigen18("", IstWertText)
							
						Case "19"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen19("", IstWertText)
							
						Case "1A"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigen1A("", IstWertText)
							
						Case "40"
							' Codes "40" to "75" convert the offset with CInt instead of Val. CInt
							' throws on text that is not a valid hex number, such as an empty
							' offset, where Val would give 0.
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen40("", IstWertText)
							
						Case "41"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen41("", IstWertText)
							
						Case "42"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen42("", IstWertText)
							
						Case "43"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen43("", IstWertText)
							
						Case "44"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen44("", IstWertText)
							
						Case "45"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen45("", IstWertText)
							
						Case "46"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen46("", IstWertText)
							
						Case "47"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen47("", IstWertText)
							
						Case "48"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen48("", IstWertText)
							
						Case "49"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen49("", IstWertText)
							
						Case "50"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen50("", IstWertText)
							
						Case "51"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen51("", IstWertText)
							
						Case "52"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen52("", IstWertText)
							
						Case "53"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen53("", IstWertText)
							
						Case "54"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen54("", IstWertText)
							
						Case "55"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen55("", IstWertText)
							
						Case "56"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen56("", IstWertText)
							
						Case "57"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen57("", IstWertText)
							
						Case "58"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen58("", IstWertText)
							
						Case "60"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen60("", IstWertText)
							
						Case "61"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen61("", IstWertText)
							
						Case "62"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen62("", IstWertText)
							
						Case "63"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen63("", IstWertText)
							
						Case "64"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen64("", IstWertText)
							
						Case "65"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen65("", IstWertText)
							
						Case "66"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen66("", IstWertText)
							
						Case "67"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen67("", IstWertText)
							
						Case "68"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen68("", IstWertText)
							
						Case "69"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen69("", IstWertText)
							
						Case "70"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen70("", IstWertText)
							
						Case "71"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen71("", IstWertText)
							
						Case "72"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen72("", IstWertText)
							
						Case "73"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen73("", IstWertText)
							
						Case "74"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen74("", IstWertText)
							
						Case "75"
							Offset = 4 + CInt("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							WertAnzeigen75("", IstWertText)
							
						Case "C1"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigenC1("", IstWertText)
							
						Case "D0"
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigenD0("", IstWertText)
							
						Case "D2"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigenD2("", IstWertText)
							
						Case "D3"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							' D3 reads a single byte, while its neighbours D2, D4 and D5 read two.
							' The byte width per code is fixed here, not taken from the table.
							IstWertText = Hex(TelWert(Offset))
							Call WertAnzeigenD3("", IstWertText)
							
						Case "D4"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigenD4("", IstWertText)
							
						Case "D5"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigenD5("", IstWertText)
							
						Case "DB"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset))
							Call WertAnzeigenDB("", IstWertText)
							
						Case "DC"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigenDC("", IstWertText)
							
						Case "DF"
							
							IstWertText = Hex(TelWert(4 + Val("&H" & IstOffset(Zaehler))))
							Call WertAnzeigenDF("", IstWertText)
							
						Case "E4"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset))
							Call WertAnzeigenE4("", IstWertText)
							
						Case "F0"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset))
							' The F0 to F5 and F7 routines take only the hex text, without the
							' leading empty string that the other WertAnzeigen calls pass.
							Call WertAnzeigenF0(IstWertText)
							
						Case "F1"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigenF1(IstWertText)
							
						Case "F2"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset) * 256 + TelWert(Offset + 1))
							Call WertAnzeigenF2(IstWertText)
							
						Case "F3"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset))
							Call WertAnzeigenF3(IstWertText)
							
						Case "F4"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset))
							Call WertAnzeigenF4(IstWertText)
						Case "F5"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							IstWertText = Hex(TelWert(Offset))
							Call WertAnzeigenF5(IstWertText)
						Case "F6"
							' F6 entries become separator lines with no decoded value. The counter
							' is advanced here because Continue Do skips the shared Add and
							' increment at the bottom of the loop.
							IstwertFenster.Items.Add("--------" & strIstwertText(Zaehler))
							Zaehler = Zaehler + 1
							' In a Do ... Loop While, Continue Do jumps to the While test, so an
							' F6 entry that is last still ends the loop correctly.
							Continue Do
							
						Case "F7"
							Offset = 4 + Val("&H" & IstOffset(Zaehler))
							' F7 reads three bytes as a 24-bit value, high byte first. For
							' example, 01 02 03 gives 1*65536 + 2*256 + 3 = &H10203, shown as
							' "10203".
							IstWertText = Hex(TelWert(Offset) * 65536 + TelWert(Offset + 1) * 256 + TelWert(Offset + 2))
							Call WertAnzeigenF7(IstWertText)
							
						Case "FF"
							' FF passes no telegram bytes and reads no offset, so IstOffset is not
							' used for this entry.
							Call WertAnzeigenFF()
							
					End Select
					
					' Each entry except F6 adds exactly one line, so list positions line up with
					' entry indexes for the entries before the first separator.
					IstwertFenster.Items.Add(strSollIst & " " & strIstwertText(Zaehler))
					
					' The counter indexes IstKenn, IstOffset and strIstwertText in parallel. All
					' three must hold at least intIstwertZahl elements.
					Zaehler = Zaehler + 1
					
				Loop While Zaehler < intIstwertZahl
				
				' The saved TopIndex is restored after refilling. If the new list is shorter, the
				' list box handles the out-of-range position itself.
				IstwertFenster.TopIndex = ZeigerIndex
				
			End If
			
		End If
		
		' Recording the telegram shown here lets the next call skip the rebuild when no new data
		' has arrived. This runs even when IstWerteGeholt was False.
		TelegrammAlt = TelegrammNeu
		' IntDatenholen is enabled again only here. The DatenFehler branch returns before this
		' line.
		IntDatenholen.Enabled = True
		
	End Sub
	
End Class
