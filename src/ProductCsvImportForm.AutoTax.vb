' Fills in the missing half of each paired price field on one product row of gudtSYOHN, chosen by
' intLine. For each pair of item definitions in gudt項目Data, intFlag says which of the two columns
' was supplied. When exactly one of the pair is flagged, FncTAX_Comp derives the other column from
' it, using gintTaxBumon, gintTaxUKubn and the current date as an integer, with direction 0 or 1.
' When gintAutoTaxInOut_Up is 1, the derived column is also marked True in gobjSyohn配列.mbln有効.
' Pairs where both flags or neither flag is set are left unchanged, so the row and the flags must
' be filled in before this runs.
Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf

Partial Public Class ProductCsvImportForm
	Inherits System.Windows.Forms.Form

	'''************************************************************************************************
	'''*  機能      税込・税抜金額の自動計算を行う
	'''*
	'''*  返り値    なし
	'''*
	'''*  機能説明  片方のみ値のある金額項目から、もう片方の金額を計算する
	'''*
	'''*  備考      なし
	'''************************************************************************************************
	Private Sub SubAutoTaxInOut_Main(ByVal intLine As Integer)

		' Every block follows one pattern: the flagged item is the source, the unflagged item
		' receives the result, and its index is the one marked valid. For items 33/34, flags 1 and
		' 0 make UKIN come from UKINS with direction 0 and mark item 34. Flags 0 and 1 run the
		' mirror block below instead.
		If gudt項目Data(33).intFlag = 1 And gudt項目Data(34).intFlag = 0 Then
			' Format(Now, "yyyyMMdd") yields an eight-digit string, and CInt turns it into
			' year*10000+month*100+day, which fits easily in an Integer. The rate date therefore
			' comes from the clock at call time, not from any field of the row.
			gudtSYOHN(intLine).mdecUKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecUKINS, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			' The gate is a global switch, so when it is not 1 the amount is still computed but
			' mbln有効 is left as it was.
			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(34) = True
			End If
		End If

		' This condition and the one above are mutually exclusive, so at most one of the two runs
		' for a pair. Only mbln有効 is changed, never gudt項目Data, so a derived value never triggers
		' another block.
		If gudt項目Data(33).intFlag = 0 And gudt項目Data(34).intFlag = 1 Then
			' Direction 1 goes from the plain field to its S-suffixed partner, the reverse of
			' direction 0 above.
			gudtSYOHN(intLine).mdecUKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecUKIN, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			' Item 33 is marked here because it is the receiving side of this pair.
			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(33) = True
			End If
		End If

		' Items 35/36 handle DKIN and DKINS the same way: item 35 flagged means DKINS is the
		' source.
		If gudt項目Data(35).intFlag = 1 And gudt項目Data(36).intFlag = 0 Then
			gudtSYOHN(intLine).mdecDKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecDKINS, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(36) = True
			End If
		End If

		' Mirror case for 35/36: only DKIN was supplied, so DKINS is derived and item 35 is
		' marked.
		If gudt項目Data(35).intFlag = 0 And gudt項目Data(36).intFlag = 1 Then
			gudtSYOHN(intLine).mdecDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(35) = True
			End If
		End If

		' Items 37/38 pair TUKINS (item 37) with TUKIN (item 38).
		If gudt項目Data(37).intFlag = 1 And gudt項目Data(38).intFlag = 0 Then
			gudtSYOHN(intLine).mdecTUKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecTUKINS, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(38) = True
			End If
		End If

		' Mirror for 37/38: TUKIN is the source and item 37 becomes valid.
		If gudt項目Data(37).intFlag = 0 And gudt項目Data(38).intFlag = 1 Then
			gudtSYOHN(intLine).mdecTUKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecTUKIN, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(37) = True
			End If
		End If

		' Items 39/40 pair TDKINS (item 39) with TDKIN (item 40).
		If gudt項目Data(39).intFlag = 1 And gudt項目Data(40).intFlag = 0 Then
			gudtSYOHN(intLine).mdecTDKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecTDKINS, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(40) = True
			End If
		End If

		' Mirror for 39/40: derives TDKINS from TDKIN.
		If gudt項目Data(39).intFlag = 0 And gudt項目Data(40).intFlag = 1 Then
			gudtSYOHN(intLine).mdecTDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecTDKIN, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(39) = True
			End If
		End If

		' Numbered pairs resume at 42/43. Items 41 and 46 take no part in any pair, so their flags
		' never trigger a calculation.
		If gudt項目Data(42).intFlag = 1 And gudt項目Data(43).intFlag = 0 Then
			gudtSYOHN(intLine).mdecUKIN1 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKINS1, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(43) = True
			End If
		End If

		' Mirror for 42/43: UKIN1 is the source and UKINS1 the result.
		If gudt項目Data(42).intFlag = 0 And gudt項目Data(43).intFlag = 1 Then
			gudtSYOHN(intLine).mdecUKINS1 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKIN1, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(42) = True
			End If
		End If

		' Items 44/45 pair DKINS1 with DKIN1, following the same source-is-flagged rule.
		If gudt項目Data(44).intFlag = 1 And gudt項目Data(45).intFlag = 0 Then
			gudtSYOHN(intLine).mdecDKIN1 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKINS1, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(45) = True
			End If
		End If

		If gudt項目Data(44).intFlag = 0 And gudt項目Data(45).intFlag = 1 Then
			gudtSYOHN(intLine).mdecDKINS1 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN1, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(44) = True
			End If
		End If

		' Items 47/48 pair UKINS2 with UKIN2.
		If gudt項目Data(47).intFlag = 1 And gudt項目Data(48).intFlag = 0 Then
			gudtSYOHN(intLine).mdecUKIN2 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKINS2, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(48) = True
			End If
		End If

		If gudt項目Data(47).intFlag = 0 And gudt項目Data(48).intFlag = 1 Then
			gudtSYOHN(intLine).mdecUKINS2 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKIN2, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(47) = True
			End If
		End If

		' Items 49/50 close the numbered group, pairing DKINS2 with DKIN2.
		If gudt項目Data(49).intFlag = 1 And gudt項目Data(50).intFlag = 0 Then
			gudtSYOHN(intLine).mdecDKIN2 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKINS2, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(50) = True
			End If
		End If

		' Mirror for 49/50, marking item 49 after DKINS2 is derived.
		If gudt項目Data(49).intFlag = 0 And gudt項目Data(50).intFlag = 1 Then
			gudtSYOHN(intLine).mdecDKINS2 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN2, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(49) = True
			End If
		End If

		' From here the index roles are swapped. The higher index (77) stands for the S-suffixed
		' field HUkin1S, and the lower (76) for HUkin1. So flags 0 and 1 compute HUkin1 from
		' HUkin1S with direction 0 and mark item 76, still following source-is-flagged.
		If gudt項目Data(76).intFlag = 0 And gudt項目Data(77).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin1 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin1S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(76) = True
			End If
		End If

		' Flags 1 and 0 on 76/77 mean HUkin1 was supplied, so HUkin1S is derived with direction 1
		' and item 77 is marked.
		If gudt項目Data(76).intFlag = 1 And gudt項目Data(77).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin1S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin1, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(77) = True
			End If
		End If

		' Items 78/79 repeat the swapped layout for HUkin2 and HUkin2S. Each later pair up to
		' 94/95 advances both indexes by two and the field number by one.
		If gudt項目Data(78).intFlag = 0 And gudt項目Data(79).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin2 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin2S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(78) = True
			End If
		End If

		If gudt項目Data(78).intFlag = 1 And gudt項目Data(79).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin2S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin2, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(79) = True
			End If
		End If

		' Items 80/81 serve HUkin3 and HUkin3S.
		If gudt項目Data(80).intFlag = 0 And gudt項目Data(81).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin3 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin3S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(80) = True
			End If
		End If

		If gudt項目Data(80).intFlag = 1 And gudt項目Data(81).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin3S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin3, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(81) = True
			End If
		End If

		' Items 82/83 serve HUkin4 and HUkin4S.
		If gudt項目Data(82).intFlag = 0 And gudt項目Data(83).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin4 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin4S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(82) = True
			End If
		End If

		If gudt項目Data(82).intFlag = 1 And gudt項目Data(83).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin4S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin4, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(83) = True
			End If
		End If

		' Items 84/85 serve HUkin5 and HUkin5S.
		If gudt項目Data(84).intFlag = 0 And gudt項目Data(85).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin5 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin5S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(84) = True
			End If
		End If

		If gudt項目Data(84).intFlag = 1 And gudt項目Data(85).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin5S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin5, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(85) = True
			End If
		End If

		' Items 86/87 serve HUkin6 and HUkin6S.
		If gudt項目Data(86).intFlag = 0 And gudt項目Data(87).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin6 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin6S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(86) = True
			End If
		End If

		If gudt項目Data(86).intFlag = 1 And gudt項目Data(87).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin6S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin6, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(87) = True
			End If
		End If

		' Items 88/89 serve HUkin7 and HUkin7S.
		If gudt項目Data(88).intFlag = 0 And gudt項目Data(89).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin7 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin7S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(88) = True
			End If
		End If

		If gudt項目Data(88).intFlag = 1 And gudt項目Data(89).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin7S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin7, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(89) = True
			End If
		End If

		' Items 90/91 serve HUkin8 and HUkin8S.
		If gudt項目Data(90).intFlag = 0 And gudt項目Data(91).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin8 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin8S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(90) = True
			End If
		End If

		If gudt項目Data(90).intFlag = 1 And gudt項目Data(91).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin8S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin8, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(91) = True
			End If
		End If

		' Items 92/93 serve HUkin9 and HUkin9S.
		If gudt項目Data(92).intFlag = 0 And gudt項目Data(93).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin9 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin9S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(92) = True
			End If
		End If

		If gudt項目Data(92).intFlag = 1 And gudt項目Data(93).intFlag = 0 Then
			gudtSYOHN(intLine).mdecHUkin9S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin9, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(93) = True
			End If
		End If

		' Items 94/95 are the last pair, covering HUkin10 and HUkin10S.
		If gudt項目Data(94).intFlag = 0 And gudt項目Data(95).intFlag = 1 Then
			gudtSYOHN(intLine).mdecHUkin10 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin10S, 0, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(94) = True
			End If
		End If

		If gudt項目Data(94).intFlag = 1 And gudt項目Data(95).intFlag = 0 Then
			' If both 94 and 95 are flagged, or neither is, neither this block nor the one above
			' runs, and HUkin10 and HUkin10S keep whatever the row already held.
			gudtSYOHN(intLine).mdecHUkin10S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin10, 1, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0) '発行日の税率

			If gintAutoTaxInOut_Up = 1 Then
				'商品項目内容の有効項目を更新
				gobjSyohn配列.mbln有効(95) = True
			End If
		End If
	End Sub
End Class
