' Tests of the list screen's jobs (J1, J2, ...), through the screen as clsCashAuth.CashList opens it.
Public Module ListTests
    Public Sub Test_J01_OpensListScreen()
        Sql("DELETE FROM card")
        Sql("INSERT INTO card (ca_ymd, ca_number, ca_cancel, ca_chart, ca_meaibmyung) VALUES ('20261201', 1, '0', '00000001', '신한카드')")
        Dim f = OpenList()
        Check(f.com_CardName.Items.Contains("신한카드"), "card companies loaded from card")
        Check(f.tab_CashList3.Visible, "batch subtab shown with Setup199/Setup153 = Y")
        Check(f.tab_MH.Visible, "medical-home tab shown with CIcorpName set")
        Check(Not f.spr_Cardlist1.Sheets(0).Columns("취소").Visible AndAlso f.spr_Cardlist1.ContextMenuStrip Is Nothing, "취소 column hidden outside kiosk mode")
        f.Close()
        Dim k = OpenList(kiosk:=True)
        Check(k.tab_List.SelectedTabIndex = 1 AndAlso k.spr_Cardlist1.Sheets(0).Columns("취소").Visible, "kiosk mode opens the card tab with its 취소 column")
    End Sub
End Module
