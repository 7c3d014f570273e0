Partial Module Kennungen
  

    ''' <summary>
    ''' Shows current word times value word divided by the parameter, so 100 * 500 / 50 (B = "0032")
    ''' gives 1000; text from "F000" upwards shows 0.
    ''' </summary>
    Public Sub WertAnzeigenF1(ByVal B As String)
      ' Name     : WertAnzeigenF1
        ' Funktion : Berechnet den Wert abhängig vom Parameter
        ' Funktion : Null ist nur in der 1. Position möglich => F017
        'Input    : Text des Parameters
        'Output   : strSollIst

        'Datum    : 08.04.08


        Dim lngWertMPI As Integer                      'Wert des MPI aus Speicherstelle 6C (848) und 6D(849)
        Dim lngWert As Integer
        Dim lngWAStrom As Integer
        Dim bolIsTrue As Boolean

        If B >= "F000" Then
            strSollIst = "0"
            GoTo exitsub
        End If

        ' For .STW files the value word comes from 56/57 when bit 0 of TelWert(20) is set or the
        ' file is A70-010 or A70-025, else from 2C/2D.
        If Dateityp.IndexOf(".STW") <> -1 Then   'Spannung aus Datei
            lngWAStrom = (bytSollwert(&H54) * 256 + bytSollwert(&H55))

            bolIsTrue = False
            If (TelWert(20) And &H1) Then         'Falls msp Toleranzklasse 4100 ungleich 4150
                bolIsTrue = True
            End If

            If Datei.IndexOf("A70-010") <> -1 Then    'Falls 1-4  56-57  ungleich 54-55
                bolIsTrue = True
            End If

            If Datei.IndexOf("A70-025") <> -1 Then    'Falls 1-4  56-57  ungleich 54-55
                bolIsTrue = True
            End If

            ' Checked last so A70-018 always uses 2C/2D, whatever the earlier tests set.
            If Datei.IndexOf("A70-018") <> -1 Then    'Falls 1-4  56-57  ungleich 54-55
                bolIsTrue = False
            End If

            If bolIsTrue Then             'Falls msp Toleranzklasse 4100 ungleich 4150
                lngWert = (bytSollwert(&H56) * 256 + bytSollwert(&H57))
            Else                          'Normalfall
                lngWert = (bytSollwert(&H2C) * 256 + bytSollwert(&H2D))
            End If
        End If

        ' For .1KE and .2KE files these words replace any read above; with no matching type both
        ' stay 0 and the result is 0.
        If Dateityp.IndexOf(".1KE") <> -1 Or Dateityp.IndexOf(".2KE") <> -1 Then
            lngWert = (bytSollwert(CInt(Val("&H76"))) * 256 + bytSollwert(CInt(Val("&H77"))))
            lngWAStrom = (bytSollwert(CInt(Val("&Ha2"))) * 256 + bytSollwert(CInt(Val("&Ha3"))))
        End If

        ' A zero parameter gives 0 instead of dividing by zero.
        If CInt("&H" & B) = 0 Then
            lngWertMPI = 0
        Else
            ' The product is taken as Long, so two large words do not overflow before the
            ' division.
            lngWertMPI = CInt((CLng(lngWAStrom) * lngWert) / CInt("&H" & B))
        End If


exitsub:
        strSollIst = CStr(lngWertMPI)
        Call Länge()

    End Sub


    ''' <summary>
    ''' Shows Toklasse * 5000 / parameter rounded to a whole number, then divided by 100: 1000 *
    ''' 5000 / 300 = 16666.7 becomes 166.67.
    ''' </summary>
    Public Sub WertAnzeigenF2(ByVal B As String)

        ' Name     : WertAnzeigenF2
        ' Funktion : Berechnet den Wert abhängig vom Parameter
        ' Input    : Text des Parameters
        ' Output   : Funktion = Integerwert
        'Datum     : 06.05.08


        Dim lngWert As Integer
        Dim lngWAStrom As Integer
        Dim sngWert As Single
        Dim strWert As String
        Dim bolIsTrue As Boolean

        If B >= "F000" Then
            strWert = "00.00"
            GoTo exitsub
        End If

        lngWert = CInt(Val("&H" & B))   'Wert aus der 20 MpA - Tabelle holen
        ' A zero parameter leaves strSollIst unchanged and skips Länge.
        If lngWert = 0 Then Exit Sub

        'Toleranzklasse bestimmen
        Dim Toklasse As Integer
        If (TelWert(20) And 1) Then
            bolIsTrue = True
        Else
            bolIsTrue = False
        End If
        ' For program type "017" bit 7 of TelWert(16) replaces bit 0 of TelWert(20); A70-018 still
        ' forces 2C/2D.
        If strProgrammtype = "017" Then   'Bei Ugs File mit Variantenbit 007 vertauscht
            If (TelWert(16) And 128) Then
                bolIsTrue = True
            Else
                bolIsTrue = False
            End If
        End If

        If Datei.IndexOf("A70-018") <> -1 Then
            bolIsTrue = False
        End If
        If bolIsTrue Then
            Toklasse = (bytSollwert(&H56) * 256 + bytSollwert(&H57))
        Else
            Toklasse = (bytSollwert(&H2C) * 256 + bytSollwert(&H2D))
        End If

        sngWert = CSng((Toklasse * 5000) / lngWert)     'Stromanizahl pro 50 Hz
        lngWAStrom = CInt(sngWert)
        sngWert = CSng(lngWAStrom / 100)
        strWert = CStr(sngWert)

exitsub:
        strSollIst = strWert
        Call Länge()

    End Sub

    Public Sub WertAnzeigenF3(ByVal B As String)
        ' Name     : WertAnzeigenF3
        ' Funktion : Berechnet den Wert abhängig vom Parameter
        ' Funktion : Gilt für Spannung, die Festwert wird aus dem Parameter geholt
        'Input    : Text des Parameters
        'Output   : Funktion = Integerwert
        'Datum    : 08.04.08

        Dim lngWertMPI As Integer
        Dim lngWert As Integer
        Dim sngWert As Single
        Dim intTemp As Integer

        lngWert = (bytSollwert(CInt(Val("&H74"))) * 256 + bytSollwert(CInt(Val("&H75"))))
        lngWertMPI = CInt(Val("&H" & B))                                  'immer Dezimalzahl

        ' Bit 2 of byte 6F clear gives scale / 245 * raw, set gives scale / 196 * (raw - 49);
        ' scale 200 and raw 100 with the bit clear give 81.6.
        If (bytSollwert(&H6F) And &H4) = 0 Then
            sngWert = CSng(lngWert / (256 - 11))
            sngWert = sngWert * lngWertMPI
        Else
            sngWert = CSng(lngWert / (256 - 60) * (lngWertMPI - 49))
        End If

        ' Scales below 255 keep one decimal, larger ones are rounded to a whole number.
        If lngWert < 255 Then
            intTemp = CInt(sngWert * 10)
            sngWert = CSng(intTemp / 10)
        Else
            intTemp = CInt(sngWert)
            sngWert = intTemp
        End If

        strSollIst = CStr(sngWert)
        Call Länge()

    End Sub

    ''' <summary>
    ''' Same rule as WertAnzeigenF3, but with scale word 42/43 and bit 3 of byte 6F.
    ''' </summary>
    Public Sub WertAnzeigenF4(ByVal B As String)
        ' Name     : WertAnzeigenF4
        ' Funktion : Berechnet den Wert abhängig vom Parameter
        ' Funktion : Gilt für Spannung, die Festwert wird aus dem Parameter geholt
        'Input    : Text des Parameters
        'Output   : Funktion = Integerwert
        'Datum    : 08.04.08

        Dim lngWertMPI As Integer
        Dim lngWert As Integer
        Dim sngWert As Single
        Dim intTemp As Integer

        lngWert = (bytSollwert(CInt(Val("&H42"))) * 256 + bytSollwert(CInt(Val("&H43"))))
        lngWertMPI = CInt(Val("&H" & B))                                  'immer Dezimalzahl

        If (bytSollwert(&H6F) And &H8) = 0 Then
            sngWert = CSng(lngWert / (256 - 11))
            sngWert = sngWert * lngWertMPI
        Else
            sngWert = CSng(lngWert / (256 - 60) * (lngWertMPI - 49))
        End If

        If lngWert < 255 Then
            intTemp = CInt(sngWert * 10)
            sngWert = CSng(intTemp / 10)
        Else
            intTemp = CInt(sngWert)
            sngWert = intTemp
        End If

        strSollIst = CStr(sngWert)
        Call Länge()

    End Sub

    Public Sub WertAnzeigenF5(ByVal B As String)
        ' Name     : WertAnzeigenF5
        ' Funktion : Berechnet den Wert abhängig vom Parameter
        'Input    : Text des Parameters
        'Output   : Funktion = Integerwert
        'Datum    : 08.04.08

        Dim lngWert As Integer
        Dim sngWert As Single
        Dim intTemp As Integer

        lngWert = (bytSollwert(&H42) * 256 + bytSollwert(&H43))

        ' With bit 4 of byte 5D set the raw value is the parameter, otherwise byte 7A and B is
        ' ignored; both lose 49, so 392 * (63 hex - 49) / 196 = 100.
        If (bytSollwert(&H5D) And 16) = 16 Then         'F005 Neue Programmversion 017 eeprom 521
            sngWert = Val("&H" & B) - 49
        Else
            sngWert = (bytSollwert(&H7A)) - 49            'Modul 2 letzte absolute Nachkommastelle 
        End If
        sngWert = sngWert * lngWert / 196

        intTemp = CInt(sngWert)
        strSollIst = CStr(intTemp)
        Call Länge()

    End Sub

    Public Sub WertAnzeigenF7(ByVal B As String)
        ' Name     : WertAnzeigenF7
        ' Funktion : Berechnet den Wert abhängig vom Parameter
        'Input    : Text des Parameters
        'Output   : Funktion = Integerwert

        'Datum    : 08.04.08

        Dim lngWert As Integer
        ' Plain hex to decimal, so "00FF" becomes "255".
        lngWert = CInt("&H" & B)
        strSollIst = CStr(lngWert)
        Call Länge()
    End Sub

    ''' <summary>
    ''' "----" marks a parameter with no value; Form5 closes when it finds "---".
    ''' </summary>
    Public Sub WertAnzeigenFF()
        ' Name     : WertAnzeigenFF
        ' Funktion : Berechnet den Wert abhängig vom Parameter
        'Input    : Text des Parameters
        'Output   : Funktion = Integerwert
        'Datum    : 08.04.08

        strSollIst = "----"
        Call Länge()
    End Sub


End Module
