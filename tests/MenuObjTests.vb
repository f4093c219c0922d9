
' Albero menu, liste oggetti e box radio dell'editor (centrale 41)
Public Class MenuObjTests
    Inherits PrgTest
    Private Sub Reopen()
        ' Clears the unsaved-changes field by reflection so Close asks nothing, then reopens the
        ' same file to see what was saved.
        M("SomethingToSave", False) : f.Close()
        f = mMain.OpenPrg(Pnl("casa.prg"), Main)
    End Sub
    Private Function Lsw(i As Integer) As ListView
        Return M("lsw" & i)
    End Function
    Private Function Fam(i As Integer, o As String) As ToolStripMenuItem
        ' Family entries are named "btnObj<i>|<code>" inside list i's drop-down button.
        Return CType(M("btnObj" & i), ToolStripDropDownButton).DropDownItems("btnObj" & i & "|" & o)
    End Function

    <Fact>
    Public Sub AMenuTreeShowsItsItemsAndTheGridOfEach()
        Open()
        ' Path 0,4 in trw1 is the keyboard menu: its items fill trw2, and the grid stays empty
        ' until an item is selected.
        Sel("trw1", 0, 4)
        Assert.Equal({"Inserimento", "Disinserisci", "Uscite", "Servizio"}, Texts(Trw2.Nodes))
        Assert.Equal({"Totale", "Casa"}, Texts(Trw2.Nodes(0).Nodes))
        Assert.Equal(0, Grd.ColumnCount)
        Sel("trw2", 0, 1)
        Assert.Equal({"Casa", "Inserisci area", "1", "-"}, Col(1))
        Assert.Equal("Centrale » Menu tastiera » Inserimento » Casa", f.lblPath.Text)
    End Sub

    <Fact>
    Public Sub NewDeleteCopyAndPasteChangeTheMenuAndTheSavedProgram()
        Open()
        Sel("trw1", 0, 4) : Sel("trw2", 2)
        ' A new item under the third root gets the next free name, "Voce 9", and writes into the
        ' program bytes checked here.
        f.cmnuTrw2New.PerformClick()
        Assert.Equal("Voce 9", Trw2.SelectedNode.Text)
        Assert.Equal({3, 0}, {Prg(768), Prg(781)})
        Sel("trw2", 0, 0) : f.cmnuTrw2Copy.PerformClick()
        ' Paste overwrites the selected item, second under the third root, with the copy of
        ' Totale, so its 15 stored bytes match those of the source.
        Sel("trw2", 2, 1) : f.cmnuTrw2Paste.PerformClick()
        Assert.Equal({"Cancello", "Totale"}, Texts(Trw2.Nodes(2).Nodes))
        Assert.Equal({"Totale", "Inserisci area", "0", "¤"}, Col(1))
        Assert.Equal(Prg.Skip(705).Take(15), Prg.Skip(769).Take(15))
        Sel("trw2", 2, 0) : f.cmnuTrw2New.PerformClick()
        ' After a new item and a delete at the first position only Totale is left, and the bytes
        ' at 752 and 784 read 0.
        Sel("trw2", 2, 0) : f.cmnuTrw2Del.PerformClick()
        Assert.Equal({"Totale"}, Texts(Trw2.Nodes(2).Nodes))
        Assert.Equal({0, 0}, {Prg(752), Prg(784)})
        ' Yes to the save prompt writes the file; after reopening the pasted item is still there,
        ' stored as "9".
        Reply(DialogResult.Yes) : f.Close()
        f = mMain.OpenPrg(Pnl("casa.prg"), Main)
        Sel("trw1", 0, 4)
        Assert.Equal({"Totale"}, Texts(Trw2.Nodes(2).Nodes))
        Assert.Equal("9", Trw2.Nodes(2).Nodes(0).Name)
    End Sub

    <Fact>
    Public Sub RootsStayAndAFullMenuTakesNoMoreItems()
        Open()
        Sel("trw1", 0, 4) : Sel("trw2", 3)
        f.cmnuTrw2Del.PerformClick()
        Assert.Equal(4, Trw2.Nodes.Count)
        ' Nine additions are tried; the root stops at 8 items.
        For i = 9 To 17 : Sel("trw2", 3) : f.cmnuTrw2New.PerformClick() : Next
        Assert.Equal(8, Trw2.Nodes(3).Nodes.Count)
    End Sub

    <Fact>
    Public Sub DefaultFamiliesThenTheCheckedOnesKeptForTheSystem()
        Open()
        Assert.Equal({"Centrale 1 - AX41", "Zona 1 - Porta", "Zona 2 - Finestra", "Uscita 1", "Uscita 2"}, Texts(Lsw(1).Items))
        Assert.Equal({"Utente 1 - Mario", "Utente 2 - Anna", "Utente 3", "Utente 4", "Area 1 - Casa", "Area 2 - Garage"}, Texts(Lsw(2).Items))
        Assert.All(Lsw(1).Items.Cast(Of ListViewItem), Sub(i) Assert.Equal("Non connesso", i.SubItems(1).Text))
        Dim pin As ToolStripDropDownButton = f.tlb2.Items("btnObj2|AR")
        Assert.Equal({"Inserisci", "Disinserisci"}, Texts(pin.DropDownItems))
        Assert.False(pin.DropDownItems(0).Enabled)
        ' Unchecking zones drops list 1 from 5 to 3 items, checking FAL fills list 3; both choices
        ' must survive Reopen.
        Fam(1, "ZO").PerformClick() : Fam(3, "FAL").PerformClick()
        Assert.Equal(3, Lsw(1).Items.Count)
        Assert.Equal({"FAL1", "FAL2"}, Lsw(3).Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
        Reopen()
        Assert.Equal(3, Lsw(1).Items.Count)
        Assert.True(Fam(3, "FAL").Checked And Not Fam(1, "ZO").Checked)
        ' Uncheck empties list 1 while the button itself stays in the drop-down.
        f.btnObj1_Uncheck.PerformClick()
        Assert.Empty(Lsw(1).Items)
        Assert.Contains(f.btnObj1_Uncheck, f.btnObj1.DropDownItems.Cast(Of ToolStripItem))
    End Sub

    <Fact>
    Public Sub OnlyProgrammedItemsViewsClosedListsAndF5AreKept()
        Open()
        ' With only programmed items shown, list 1 holds 11 entries.
        f.mnuViewOnlyProgrammedItems.PerformClick()
        Assert.Equal(11, Lsw(1).Items.Count)
        f.btnView1.PerformClick()
        Assert.Equal(View.Details, Lsw(1).View)
        f.btnClose1.PerformClick()
        ' Closing list 1 collapses its panel; after Reopen the collapse is kept but the
        ' programmed-only view is not.
        Assert.True(f.spcLeft.Panel1Collapsed)
        Reopen()
        Assert.True(f.spcLeft.Panel1Collapsed And Not f.mnuViewOnlyProgrammedItems.Checked)
        f.mnuViewCdir1.PerformClick()
        Assert.False(f.spcLeft.Panel1Collapsed)
        ' Changes a byte of the program held in memory; F5 rebuilds the lists from it, so zone 2
        ' reads "Xinestra".
        Prg()(40) = Asc("X")
        f.GetType.GetMethod("OnKeyDown", NP).Invoke(f, {New KeyEventArgs(Keys.F5)})
        Assert.Equal("Zona 2 - Xinestra", Lsw(1).Items("ZO2").Text)
    End Sub

    <Fact>
    Public Sub RadioBoxesShowAndHide()
        Open()
        Assert.True(f.mnuViewFD.Available And Not f.spRadio.Panel2Collapsed)
        Dim b = f.flp.Controls.Cast(Of Panel)
        ' One panel per radio item, named family|number, holding a label lbl_<name> and a toolbar
        ' tlb_<name>.
        Assert.Equal({"FAC|1", "FAL|1", "FAL|2"}, b.Select(Function(p) p.Name))
        Assert.Equal("01 - Sirena", b(0).Controls("lbl_FAC|1").Text)
        Dim t As ToolStrip = b(0).Controls("tlb_FAC|1")
        Assert.Equal({"Ac_1", "AcSig_1", "AcTmp_1", "AcBat_1", "AcOut_1", "AcCmd_1"}, t.Items.Cast(Of ToolStripItem).Select(Function(i) i.Name))
        Assert.False(t.Items("AcBat_1").Available)
        Assert.Equal({"Attiva", "Disattiva"}, Texts(CType(t.Items("AcOut_1"), ToolStripDropDownButton).DropDownItems))
        f.mnuViewFD.PerformClick()
        Assert.True(f.spRadio.Panel2Collapsed)
        f.mnuViewOnlyProgrammedItems.PerformClick() : f.mnuViewFD.PerformClick()
        ' With programmed-only on and the boxes shown again, there are 6 panels.
        Assert.Equal(6, f.flp.Controls.Count)
        ' attuatori senza filtro: i rilevatori restano filtrati
        Sql41("UPDATE struct SET tblcalc2=NULL WHERE id=76")
        f.mnuViewOnlyProgrammedItems.PerformClick()
        Assert.Equal({"FAC|1", "FAC|2", "FAL|1", "FAL|2"}, f.flp.Controls.Cast(Of Panel).Select(Function(p) p.Name))
    End Sub
End Class
