Imports System.IO
Imports System.Reflection
Imports Container
Imports MigrationMaster
Imports MigrationMaster.Objects
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Export history as the wizard joins it: the connection string set from the menu, documents
''' recorded as the export run records them, Manage History listing and deleting with undo through
''' the source plug-in (App's ScanFile source over a made archive).
''' </summary>
<Collection("Export run")>
Public Class ExportHistoryTests

    ''' <summary>The wizard as clsStartup.Main makes it, with the plug-ins found beside the program.</summary>
    Friend Shared Function NewWizard() As frmWizard
        Dim Dir = AppDomain.CurrentDomain.BaseDirectory
        Dim Find = Function(Folder As String, Name As String) PluginServices.FindPlugins(Path.Combine(Dir, Folder), Name, False)
        Dim Splash = Activator.CreateInstance(GetType(frmWizard).Assembly.GetType("Container.frmSplash"), True)
        Return CType(Activator.CreateInstance(GetType(frmWizard), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing,
            {Find("plugins", "MigrationMaster.SourceModel"), Find("plugins", "MigrationMaster.ExportModel"), Find("converters", "MigrationMaster.Converter_Interface"), Splash}, Nothing), frmWizard)
    End Function

    ''' <summary>The wizard's own controls and fields (Friend or Private).</summary>
    Friend Shared Function Part(Owner As Object, Name As String) As Object
        Return Owner.GetType.GetProperty(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Owner, Nothing)
    End Function

    <Fact>
    Public Sub HistoryIsSetRecordedListedAndUndone()
        Dim Root = ScanFileSourceTests.MakeArchive()
        Dim Db = Path.Combine(Root, "history.mdb")
        Dim Key = Registry.LocalMachine.OpenSubKey("Software", True).CreateSubKey("BelmeTec\\Migration Master Premium")
        Dim Before = Key.GetValue("History Database")
        Dim Messages As New List(Of String)
        Dim Listed As String() = Nothing, ListedAfter As Integer = -1
        Dim Wizard As frmWizard = Nothing
        Try
            If Before IsNot Nothing Then Key.DeleteValue("History Database")
            Wizard = NewWizard()
            Wizard.Show()
            Assert.False(Part(Wizard, "optStoreHistory").Enabled)

            ' Set Connection String: an Access file; the missing tables are created on request.
            WizardPagesTests.Answering(Sub(Dialog)
                          If TypeOf Dialog Is frmConnectionProperties Then
                              Part(Dialog, "lstDriver").Text = "Microsoft Access"
                              Part(Dialog, "txtServer").Text = Db
                              Part(Dialog, "cmdOK").PerformClick()
                          Else
                              Messages.Add(Dialog.Controls.Cast(Of Control).Aggregate("", Function(All, C) All & C.Text))
                              Dialog.DialogResult = DialogResult.Yes
                          End If
                      End Sub, Sub() Part(Wizard, "SetHistoryConnectionStringToolStripMenuItem").PerformClick())
            Dim History = CType(Part(Wizard, "DocHistory"), clsHistory)
            Assert.NotNull(History)
            Assert.True(Part(Wizard, "optStoreHistory").Enabled)
            Assert.Equal(1, Messages.Count)

            ' The source plug-in, chosen and connected in the wizard.
            Dim Sources = Part(Wizard, "lstSourceSystem")
            Sources.SelectedIndex = Sources.FindStringExact("BelmeTec - ScanFile 2000\2003 Interface.")
            Dim Source = CType(Part(Wizard, "ImportControl"), SourceModel)
            Dim Panel = Part(Wizard, "frmSystemConnection").Controls(0)
            CallByName(Panel, "RefreshScanFileFolders", CallType.Method, Root)
            CType(Panel.Controls.Find("lstFolders", True)(0), ListView).Items(0).Selected = True
            Assert.True(Source.Connect(), Source.LastError)

            ' The export run records the document and the index value it changes on the source.
            Assert.True(Source.Query({New QueryData With {.FieldID = 0, .Type = QueryType.IsExactly, .QueryData = {"1001"}}}), Source.LastError)
            Assert.True(Source.OpenResult(1))
            Dim DocId = Source.GetDocUniqueID
            Assert.Null(History.LookupItem(DocId).Id)
            History.StartNewHistory("Accounts run", Sources.Text, "Index file")
            Dim Customer = Source.GetFieldProperties(1)
            Customer.Value = Source.GetIndexValues()(1)
            History.StoreIndexChange(DocId, Customer)
            Assert.True(Source.SetFieldValue("Customer", "Exported"))
            ' Under a culture that writes the day first, the export date is still stored as it is.
            Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Try
                History.SaveItem(New clsHistory.ItemDetails With {.Id = DocId, .NumPages = 2, .NumIndexes = 5, .NumVersions = 1})
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = Culture
            End Try
            History.CompleteHistory("1 document", "1 index line")

            ' At the next start the wizard reconnects and finds the document exported before.
            Dim Restarted = NewWizard()
            Dim Again = CType(Part(Restarted, "DocHistory"), clsHistory)
            Assert.NotNull(Again)
            Assert.Equal({"Accounts run"}, CType(Part(Restarted, "txtHistoryName"), ComboBox).Items.Cast(Of String))
            Assert.Equal(2, Again.LookupItem(DocId).NumPages)
            Assert.Equal(Today, CDate(Again.LookupItem(DocId).LastExported).Date)
            Restarted.Close()

            ' Manage History lists it; deleting it with undo writes the old value back.
            Messages.Clear()
            WizardPagesTests.Answering(Sub(Dialog)
                          If TypeOf Dialog Is frmHistory Then
                              Dim Manage = CType(Part(Dialog, "lstHistory"), ListView)
                              Listed = Manage.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text).ToArray
                              Manage.Items(0).Selected = True
                              Part(Dialog, "optUndoIndexChanges").Checked = True
                              Part(Dialog, "cmdDelete").PerformClick()
                              ListedAfter = Manage.Items.Count
                              Dialog.Close()
                          Else
                              Messages.Add(Dialog.Text)
                              Dialog.Close()
                          End If
                      End Sub, Sub() Part(Wizard, "ManageHistoryToolStripMenuItem").PerformClick())
            Assert.Empty(Messages)
            Assert.Equal({"Accounts run", "BelmeTec - ScanFile 2000\2003 Interface.", "Index file", "1", "2", "True"}, Listed.Where(Function(S, I) I <> 1))
            Assert.Equal(0, ListedAfter)
            Assert.True(Source.ConnectToDocument(DocId))
            Assert.Equal("Smith", Source.GetIndexValues()(1))
            Assert.Null(History.LookupItem(DocId).Id)
        Finally
            If Wizard IsNot Nothing Then Wizard.Close()
            If Before IsNot Nothing Then Key.SetValue("History Database", Before) Else Key.DeleteValue("History Database", False)
        End Try
    End Sub

    <Fact>
    Public Sub AppendedHistoryKeepsItsTotalsAndUndoCanBeCancelled()
        Dim Db = Path.Combine(Path.GetTempPath(), "history" & Guid.NewGuid.ToString("N") & ".mdb")
        Dim History As clsHistory = Nothing
        WizardPagesTests.Answering(Sub(Dialog) Dialog.DialogResult = DialogResult.Yes, Sub() History = New clsHistory("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Db & ";"))
        History.StartNewHistory("Nightly", "Source", "Export")
        History.StoreIndexChange("APP:1", New FieldFormat With {.FieldID = 1, .Name = "Customer", .Value = "Smith"})
        History.SaveItem(New clsHistory.ItemDetails With {.Id = "APP:1", .NumPages = 3})
        Assert.False(History.GetHistoryItems()(0).Completed)
        History.CompleteHistory("first source", "first export")
        Assert.True(History.AppendToHistory("Nightly"))
        History.SaveItem(New clsHistory.ItemDetails With {.Id = "APP:2", .NumPages = 4})
        History.CompleteHistory("second source", "second export")
        Dim Item = History.GetHistoryItems()(0)
        Assert.Equal({2L, 7L}, {Item.totalDocs, Item.TotalPages})
        Assert.True(Item.Completed)
        Assert.Matches("first source(.|\s)*second source", Item.SourceStats)

        ' A handler that cancels the undo keeps the history and its changes.
        Dim Undone As New List(Of String)
        AddHandler History.UndoIndexChange, Sub(DocId As String, FieldId As Integer, Name As String, Value As String, ByRef Cancel As Boolean)
                                                Undone.Add(DocId & " " & FieldId & " " & Name & "=" & Value)
                                                Cancel = True
                                            End Sub
        History.DeleteHistory(Item.ID, True)
        Assert.Equal({"APP:1 1 Customer=Smith"}, Undone)
        Assert.Equal({3, Item.ID}, {History.LookupItem("APP:1").NumPages, History.LookupItem("APP:1").HistoryID})
        History.DeleteHistory(Item.ID, False)
        Assert.Null(History.LookupItem("APP:1").Id)
        Assert.Null(History.GetHistoryItems()(0).Name)
        ' A history that can't be made is reported to the run.
        Dim Con As New ADODB.Connection
        Con.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Db & ";")
        Con.Execute("drop table MM_History")
        Con.Close()
        Assert.ThrowsAny(Of Exception)(Sub() History.StartNewHistory("Weekly", "Source", "Export"))
        History.Dispose()
    End Sub

End Class
