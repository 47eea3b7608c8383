/*
 * Loads a master and a comparison backup file and lists their entries side by side in
 * DataListView, colouring each row for differing, equal or missing values. Files arrive from
 * startup paths, the browse buttons, drag and drop or Re-Scan. Each passes through UpdateFile,
 * LoadXmlBackup and LoadDataFromBackupXML into the entry arrays, after which GenerateIds rebuilds
 * the Id box and RefreshData rebuilds the rows. RefreshData orders rows by the Sort by choice,
 * hides entries through FilterOut, and records each entry's row in m_nListItemIndex, which all row
 * lookups share. UpdateListViewStatusEntries then sets the row colours and the status picture.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using System.Xml;
using System.Globalization;

namespace DalriTec
{
    public partial class ViewCompareForm : Form
    {
#region Member Variables
        /// <summary>
        /// Number of valid slots in m_MasterEntries. Every loop uses this count rather than the
        /// array length. LoadDataFromBackupXML raises it one entry at a time while parsing, so
        /// after a parse that stops part way it counts only the entries read before that point.
        /// </summary>
        int m_nNumMasterEntries;
        /// <summary>
        /// Same count for m_ComparisonEntries. Several methods treat a count of 0 here, with master
        /// entries present, as master-only mode. In that mode the Diff By setting applies to
        /// colouring and to the difference sort.
        /// </summary>
        int m_nNumComparisonEntries;
        /// <summary>
        /// Parsed entries of the master file. Each entry's m_nListItemIndex holds the DataListView
        /// row it appears in, or -1 when it has none. ClearListIndexes resets these before every
        /// rebuild, and UpdateEntryIndexes shifts them when a row is inserted.
        /// </summary>
        BackupEntryClass[] m_MasterEntries = null;
        /// <summary>
        /// Parsed entries of the comparison file. A comparison entry that matches a master entry by
        /// key string and index shares that master entry's row, so entries in both arrays can hold
        /// the same m_nListItemIndex.
        /// </summary>
        BackupEntryClass[] m_ComparisonEntries = null;
        /// <summary>
        /// Position chosen in the Sort by box, 0 to 4, which selects the branch of RefreshData. Any
        /// other value leaves the list cleared with no rows added.
        /// </summary>
        int m_nSortType;
        /// <summary>
        /// Device id chosen in the Id box, or 0 for All Id's. FilterOut hides every entry whose
        /// m_nVelbetorId differs from a non-zero value here.
        /// </summary>
        int m_nIdFilter;
        /// <summary>
        /// Distinct device ids. Only the first m_nNumVelbetorIds are valid, in the order of the Id box
        /// items after All Id's.
        /// </summary>
        int[] m_Ids = null;
        /// <summary>
        /// Number of valid leading slots in m_Ids, as returned through CountVelbetorIds when
        /// GenerateIds runs.
        /// </summary>
        int m_nNumVelbetorIds = 0;
        /// <summary>
        /// Used together with id 4 to show only entries whose location contains VelbetorCmm.
        /// </summary>
        bool m_bFilterVelbetorCmm;
        /// <summary>
        /// Invariant culture used to turn device ids into strings in LoadDataFromBackupXML, so that
        /// text does not depend on the user's regional settings.
        /// </summary>
        System.Globalization.CultureInfo m_InvariantCultureInfo;
        System.Globalization.NumberFormatInfo m_CurrentNumberFormat;
        /// <summary>
        /// Paths given to the constructor. OnLoad loads the first as master and the second as
        /// comparison when they are not null. Either may be null, which starts with that side
        /// empty.
        /// </summary>
        string CommandLineArg1;
        string CommandLineArg2;
        /// <summary>
        /// Folder of the last file that UpdateFile loaded successfully. It stays empty until then,
        /// and SpecifyAndLoadFile opens its dialog in this folder once it is set.
        /// </summary>
        string LastDirectory;
        /// <summary>
        /// Solid 80 by 20 colour blocks built in OnLoad. UpdateListViewStatusEntries gives
        /// StatusPictureBox a new copy of one of them on each call, so these originals are never
        /// handed to the control.
        /// </summary>
        Bitmap m_RedBitmap;
        Bitmap m_GreenBitmap;
        Bitmap m_OrangeBitmap;
        int m_StartWidth = int.MaxValue; // Mono scales the form inside InitializeComponent; no cap before OnLoad
        /// <summary>
        /// Position in the Diff By box: 0 None, 1 Axis, 2 Channel. It affects colouring and the
        /// difference sort only when master entries are loaded and there are no comparison entries.
        /// </summary>
        int m_nDiffByIndex;
        /// <summary>
        /// When set, the next OnDiffByChanged skips its RefreshData. That handler clears the flag
        /// after every change, so one set covers exactly one selection change.
        /// </summary>
        bool m_bSuppressRedraw;
#endregion

        /// <summary>
        /// Stores the two startup paths. The files are read in OnLoad instead of here, because
        /// OnLoad first builds the image list and status bitmaps that RefreshData needs.
        /// </summary>
        public ViewCompareForm(string Arg1, string Arg2)
        {
            // Must come first: it creates the controls and sets the form title that the version
            // text is appended to below.
            InitializeComponent();

            m_InvariantCultureInfo = CultureInfo.InvariantCulture;
            m_CurrentNumberFormat = CultureInfo.CurrentCulture.NumberFormat;

            CommandLineArg1 = Arg1;
            CommandLineArg2 = Arg2;
            LastDirectory = "";

            m_nNumMasterEntries = 0;
            m_nNumComparisonEntries = 0;
            m_MasterEntries = null;
            m_ComparisonEntries = null;
            m_nSortType = 0;

            // The filter starts at All Id's. GenerateIds later fills the Id box and selects the
            // matching position.
            m_nIdFilter = 0;
            m_Ids = null;
            m_nNumVelbetorIds = 0;
            m_bFilterVelbetorCmm = false;

            string sVersion = "";
            System.Reflection.Assembly Asy;
            Asy = System.Reflection.Assembly.GetExecutingAssembly();
            // Appends the executing assembly's four-part version number, so the title reads
            // DalriTec followed by Version : and that number.
            sVersion += " Version : " + typeof(ViewCompareForm).Assembly.GetName().Version.ToString();

            this.Text += sVersion;
        }

        /// <summary>
        /// Replaces m_MasterEntries with a new array holding the first nEntries references of
        /// Entries, then shows Filename. Each slot's freshly created object is replaced at once by
        /// the caller's, so the entries are the same objects after the call. Callers pass the
        /// form's own array and count. Entries must hold at least nEntries elements; with nEntries
        /// 0 the array is empty and Entries is not read.
        /// </summary>
        public void SetMasterEntries(int nEntries, BackupEntryClass[] Entries, string Filename)
        {
            m_MasterEntries = new BackupEntryClass[nEntries];
            for (int i = 0; i < nEntries; i++)
            {
                m_MasterEntries[i] = new BackupEntryClass();
                m_MasterEntries[i] = Entries[i];
            }
            m_nNumMasterEntries = nEntries;
            MasterFileTextBox.Text = Filename;
        }
        /// <summary>
        /// Comparison-side twin of SetMasterEntries, with the same preconditions. It builds a new
        /// array of the caller's first nEntries references, sets the count, and shows the path in
        /// ComparisonFileTextBox.
        /// </summary>
        public void SetComparisonEntries(int nEntries, BackupEntryClass[] Entries, string Filename)
        {
            m_ComparisonEntries = new BackupEntryClass[nEntries];
            for (int i = 0; i < nEntries; i++)
            {
                m_ComparisonEntries[i] = new BackupEntryClass();
                m_ComparisonEntries[i] = Entries[i];
            }
            m_nNumComparisonEntries = nEntries;
            ComparisonFileTextBox.Text = Filename;
        }

        /// <summary>
        /// Rebuilds every row from scratch. Each row has five cells: an empty status cell coloured
        /// through ImageIndex, the key string from GetMatchString, the index, the master value, and
        /// the comparison value. No Data fills the cell of a missing side. Within each group,
        /// master entries are added before comparison entries, because a comparison entry can join
        /// a row only after FindMatchingMasterEntry or FindMatchingMasterEntryFromData can find
        /// that master row. Every branch ends by recolouring through UpdateListViewStatusEntries.
        /// </summary>
        private void RefreshData()
        {
            DataListView.Items.Clear();
            // Marks every entry as having no row. Without this, m_nListItemIndex values from the
            // previous build would make FindMatchingMasterEntry read rows that were just cleared,
            // and the Items indexer would throw for an index past the end of the new, empty list.
            ClearListIndexes();

            switch (m_nSortType)
            {
                case 0: //No sort but filter backups
                    // Pass one adds a row for each master entry that FilterOut does not hide. The
                    // duplicate check sees only master entries that already have a row, so a later
                    // master entry with the same key string and index as an earlier one gets no
                    // row of its own.
                    for (int i = 0; i < m_nNumMasterEntries; i++)
                    {
                        if (FindMatchingMasterEntry(GetMatchString(m_MasterEntries[i]), m_MasterEntries[i].m_nIndex) == -1)
                        {
                            if (FilterOut(m_MasterEntries[i]) == false)
                            {
                                // The first cell stays empty. The row's colour comes from
                                // ImageIndex, set in UpdateListViewStatusEntries, and the image
                                // list's images appear in this column.
                                ListViewItem Item = DataListView.Items.Add("");
                                m_MasterEntries[i].m_nListItemIndex = Item.Index;
                                Item.SubItems.Add(GetMatchString(m_MasterEntries[i]));
                                Item.SubItems.Add(m_MasterEntries[i].m_nIndex.ToString());
                                Item.SubItems.Add(m_MasterEntries[i].m_Value);
                                // No Data marks the comparison side as missing.
                                // UpdateListViewStatusEntries treats it like an empty cell, so the
                                // row is orange unless a matching comparison entry overwrites it
                                // below.
                                Item.SubItems.Add("No Data");
                            }
                        }
                    }
                    // Pass two handles comparison entries. FindMatchingMasterEntry scans master
                    // entries only, so a comparison entry either fills the comparison cell of the
                    // master row with the same key string and index, or gets a row of its own.
                    for (int i = 0; i < m_nNumComparisonEntries; i++)
                    {
                        int MatchIndex = -1;
                        if ((MatchIndex = FindMatchingMasterEntry(GetMatchString(m_ComparisonEntries[i]), m_ComparisonEntries[i].m_nIndex)) == -1)
                        {
                            if (FilterOut(m_ComparisonEntries[i]) == false)
                            {
                                ListViewItem Item;
                                int nInsertIndex = -1;

                                // An unmatched comparison entry is placed right after the master
                                // rows with the same device and location. Example: master rows 0
                                // to 2 carry Velbetor004\Axis1\ keys and row 3 belongs to another
                                // device. A comparison-only Velbetor004\Axis1\Offset entry is then
                                // inserted at 3, and the old row 3 moves to 4. With no such master
                                // row, the entry goes to the end.
                                if ((nInsertIndex = FindMatchingKeyMasterEntry(GetMatchKeyString(m_ComparisonEntries[i]), m_ComparisonEntries[i].m_nIndex)) != -1)
                                {
                                    Item = DataListView.Items.Insert(nInsertIndex, "");
                                    // The shift runs before this entry's own m_nListItemIndex is
                                    // set below. Every row recorded at or after the insert point
                                    // moves down by one, and the new entry is not shifted with
                                    // them.
                                    UpdateEntryIndexes(nInsertIndex);
                                }
                                else
                                {
                                    Item = DataListView.Items.Add("");
                                }

                                m_ComparisonEntries[i].m_nListItemIndex = Item.Index;
                                Item.SubItems.Add(GetMatchString(m_ComparisonEntries[i]));
                                Item.SubItems.Add(m_ComparisonEntries[i].m_nIndex.ToString());
                                Item.SubItems.Add("No Data");
                                Item.SubItems.Add(m_ComparisonEntries[i].m_Value);
                            }
                            
                        }
                        else
                        {
                            if (FilterOut(m_ComparisonEntries[i]) == false)
                            {
                                // SubItems[4] is the Comparison value cell of the master row. That
                                // cell keeps No Data only while no comparison entry matches the
                                // row.
                                DataListView.Items[MatchIndex].SubItems[4].Text = m_ComparisonEntries[i].m_Value;
                                // Recording the master row lets FindMatchingComparisonBackup pair
                                // this entry with the master entry when the row is coloured.
                                m_ComparisonEntries[i].m_nListItemIndex = MatchIndex;
                            }
                        }
                    }
                    UpdateListViewStatusEntries();
                    break;
                case 1: //Sort to put Velbetor Id's grouped together
                    {
                        int nNumEntries = 0;
                        bool bVelbetorCmmFound = false;
                        int[] VelbetorIds = null;
                        
                        // Groups follow the order in which CountVelbetorIds first met each id,
                        // master file first. Within a group, unmatched comparison entries are
                        // appended after the group's master rows instead of being inserted by key.
                        // Entries whose id is not in the returned list get no row.
                        VelbetorIds = CountVelbetorIds(ref nNumEntries, ref bVelbetorCmmFound);
                        if (nNumEntries > 0)
                        {
                            // The nested scans make one pass over both arrays per id, so the work
                            // grows with the number of ids times the number of entries.
                            for (int nVelbetorIdIndex = 0; nVelbetorIdIndex < nNumEntries; nVelbetorIdIndex++)
                            {
                                for (int nIndex = 0; nIndex < m_nNumMasterEntries; nIndex++)
                                {
                                    if (m_MasterEntries[nIndex].m_nVelbetorId == VelbetorIds[nVelbetorIdIndex])
                                    {
                                        // Same duplicate rule as the unsorted case: a master entry
                                        // is skipped when an earlier master row already shows its
                                        // key string and index.
                                        if (FindMatchingMasterEntry(GetMatchString(m_MasterEntries[nIndex]), m_MasterEntries[nIndex].m_nIndex) == -1)
                                        {
                                            if (FilterOut(m_MasterEntries[nIndex]) == false)
                                            {
                                                ListViewItem Item = DataListView.Items.Add("");
                                                m_MasterEntries[nIndex].m_nListItemIndex = Item.Index;
                                                Item.SubItems.Add(GetMatchString(m_MasterEntries[nIndex]));
                                                Item.SubItems.Add(m_MasterEntries[nIndex].m_nIndex.ToString());
                                                Item.SubItems.Add(m_MasterEntries[nIndex].m_Value);
                                                Item.SubItems.Add("No Data");
                                            }
                                        }
                                    }
                                }

                                for (int nCompIndex = 0; nCompIndex < m_nNumComparisonEntries; nCompIndex++)
                                {
                                    if (m_ComparisonEntries[nCompIndex].m_nVelbetorId == VelbetorIds[nVelbetorIdIndex])
                                    {
                                        int MatchIndex = -1;
                                        if ((MatchIndex = FindMatchingMasterEntry(GetMatchString(m_ComparisonEntries[nCompIndex]), m_ComparisonEntries[nCompIndex].m_nIndex)) == -1)
                                        {
                                            if (FilterOut(m_ComparisonEntries[nCompIndex]) == false)
                                            {
                                                ListViewItem Item = DataListView.Items.Add("");
                                                m_ComparisonEntries[nCompIndex].m_nListItemIndex = Item.Index;
                                                Item.SubItems.Add(GetMatchString(m_ComparisonEntries[nCompIndex]));
                                                Item.SubItems.Add(m_ComparisonEntries[nCompIndex].m_nIndex.ToString());
                                                Item.SubItems.Add("No Data");
                                                Item.SubItems.Add(m_ComparisonEntries[nCompIndex].m_Value);
                                            }
                                        }
                                        else
                                        {
                                            if (FilterOut(m_ComparisonEntries[nCompIndex]) == false)
                                            {
                                                DataListView.Items[MatchIndex].SubItems[4].Text = m_ComparisonEntries[nCompIndex].m_Value;
                                                m_ComparisonEntries[nCompIndex].m_nListItemIndex = MatchIndex;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    UpdateListViewStatusEntries();
                    break;
                case 2: //Sort 0-15 with -1 at the end
                    {
                        int nNumEntries = 0;

                        int[] IndexScan = null;
                        // CountVelbetorIndexs returns the distinct index values of both files,
                        // with 0 to 15 in ascending order and a trailing -1 for values outside
                        // that range. Each listed index forms one group, master rows first. An
                        // entry whose index is not in the list gets no row.
                        IndexScan = CountVelbetorIndexs(ref nNumEntries);
                        if (nNumEntries > 0)
                        {
                            for (int nIndexScanIndex = 0; nIndexScanIndex < nNumEntries; nIndexScanIndex++)
                            {
                                for (int nIndex = 0; nIndex < m_nNumMasterEntries; nIndex++)
                                {
                                    if (m_MasterEntries[nIndex].m_nIndex == IndexScan[nIndexScanIndex])
                                    {
                                        if (FindMatchingMasterEntry(GetMatchString(m_MasterEntries[nIndex]), m_MasterEntries[nIndex].m_nIndex) == -1)
                                        {
                                            if (FilterOut(m_MasterEntries[nIndex]) == false)
                                            {
                                                ListViewItem Item = DataListView.Items.Add("");
                                                m_MasterEntries[nIndex].m_nListItemIndex = Item.Index;
                                                Item.SubItems.Add(GetMatchString(m_MasterEntries[nIndex]));
                                                Item.SubItems.Add(m_MasterEntries[nIndex].m_nIndex.ToString());
                                                Item.SubItems.Add(m_MasterEntries[nIndex].m_Value);
                                                Item.SubItems.Add("No Data");
                                            }
                                        }
                                    }
                                }

                                for (int nCompIndex = 0; nCompIndex < m_nNumComparisonEntries; nCompIndex++)
                                {
                                    if (m_ComparisonEntries[nCompIndex].m_nIndex == IndexScan[nIndexScanIndex])
                                    {
                                        int MatchIndex = -1;
                                        if ((MatchIndex = FindMatchingMasterEntry(GetMatchString(m_ComparisonEntries[nCompIndex]), m_ComparisonEntries[nCompIndex].m_nIndex)) == -1)
                                        {
                                            if (FilterOut(m_ComparisonEntries[nCompIndex]) == false)
                                            {
                                                ListViewItem Item = DataListView.Items.Add("");
                                                m_ComparisonEntries[nCompIndex].m_nListItemIndex = Item.Index;
                                                Item.SubItems.Add(GetMatchString(m_ComparisonEntries[nCompIndex]));
                                                Item.SubItems.Add(m_ComparisonEntries[nCompIndex].m_nIndex.ToString());
                                                Item.SubItems.Add("No Data");
                                                Item.SubItems.Add(m_ComparisonEntries[nCompIndex].m_Value);
                                            }
                                            
                                        }
                                        else
                                        {
                                            if (FilterOut(m_ComparisonEntries[nCompIndex]) == false)
                                            {
                                                DataListView.Items[MatchIndex].SubItems[4].Text = m_ComparisonEntries[nCompIndex].m_Value;
                                                m_ComparisonEntries[nCompIndex].m_nListItemIndex = MatchIndex;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    UpdateListViewStatusEntries();

                    break;
                case 3: //Sort by compare status only
                    // Runs three passes, for status 2, then 1, then 0. Rows whose values differ
                    // come first, then rows with a missing side, then equal rows. Status comes
                    // from MatchIndex, or from MatchMasterDiffIndex when only a master file is
                    // loaded.
                    for (int nCompareStatus = 2; nCompareStatus >= 0; nCompareStatus--)
                    {
                        for (int nIndex = 0; nIndex < m_nNumMasterEntries; nIndex++)
                        {
                            int nMatchStatus = 1;

                            //If comparison file not loaded then
                            if (m_nNumMasterEntries != 0 && m_nNumComparisonEntries == 0)
                            {
                                // In master-only mode MatchIndex would rate every entry 1, since
                                // no comparison entry exists. The Diff By comparison between
                                // master entries decides the group instead.
                                nMatchStatus = MatchMasterDiffIndex(nIndex);
                            }
                            else
                            {
                                nMatchStatus = MatchIndex(GetMatchString(m_MasterEntries[nIndex]), m_MasterEntries[nIndex].m_nIndex);
                            }
                            if (nCompareStatus == nMatchStatus)
                            {
                                if (FindMatchingMasterEntry(GetMatchString(m_MasterEntries[nIndex]), m_MasterEntries[nIndex].m_nIndex) == -1)
                                {
                                    if (FilterOut(m_MasterEntries[nIndex]) == false)
                                    {
                                        ListViewItem Item = DataListView.Items.Add("");
                                        m_MasterEntries[nIndex].m_nListItemIndex = Item.Index;
                                        Item.SubItems.Add(GetMatchString(m_MasterEntries[nIndex]));
                                        Item.SubItems.Add(m_MasterEntries[nIndex].m_nIndex.ToString());
                                        Item.SubItems.Add(m_MasterEntries[nIndex].m_Value);
                                        Item.SubItems.Add("No Data");
                                    }
                                    
                                }
                            }
                        }

                        for (int nIndex = 0; nIndex < m_nNumComparisonEntries; nIndex++)
                        {
                            // Comparison entries always use MatchIndex. It rates a pair the same
                            // from either side, because it depends only on the key string and
                            // index, so a matched comparison entry is handled in the same pass
                            // that added its master row.
                            if (nCompareStatus == MatchIndex(GetMatchString(m_ComparisonEntries[nIndex]), m_ComparisonEntries[nIndex].m_nIndex))
                            {
                                int MatchIndex = -1;
                                // FindMatchingMasterEntryFromData finds the master entry by its
                                // data rather than by row text. A comparison entry with no master
                                // counterpart always rates 1 in MatchIndex, so it is reached, and
                                // added, only in the middle pass.
                                if ((MatchIndex = FindMatchingMasterEntryFromData(GetMatchString(m_ComparisonEntries[nIndex]), m_ComparisonEntries[nIndex].m_nIndex)) == -1)
                                {
                                    if (nCompareStatus == 1)
                                    {
                                        if (FilterOut(m_ComparisonEntries[nIndex]) == false)
                                        {
                                            ListViewItem Item = DataListView.Items.Add("");
                                            m_ComparisonEntries[nIndex].m_nListItemIndex = Item.Index;
                                            Item.SubItems.Add(GetMatchString(m_ComparisonEntries[nIndex]));
                                            Item.SubItems.Add(m_ComparisonEntries[nIndex].m_nIndex.ToString());
                                            Item.SubItems.Add("No Data");
                                            Item.SubItems.Add(m_ComparisonEntries[nIndex].m_Value);
                                        }
                                        
                                    }
                                }
                                else
                                {
                                    if (FilterOut(m_ComparisonEntries[nIndex]) == false)
                                    {
                                        DataListView.Items[MatchIndex].SubItems[4].Text = m_ComparisonEntries[nIndex].m_Value;
                                        m_ComparisonEntries[nIndex].m_nListItemIndex = MatchIndex;
                                    }
                                }
                            }

                        }
                    }
                    UpdateListViewStatusEntries();
                    break;
                case 4: //Sort by Axis
                    {
                        int nNumEntries = 0;

                        int[] VelbetorAxisScan = null;
                        // Groups are the axis numbers from FindAxisStringIndex, in the order
                        // CountVelbetorAxisIndexs returns. Each entry's location is scanned again
                        // for every group.
                        VelbetorAxisScan = CountVelbetorAxisIndexs(ref nNumEntries);
                        if (nNumEntries > 0)
                        {
                            for (int nIndexScanIndex = 0; nIndexScanIndex < nNumEntries; nIndexScanIndex++)
                            {
                                for (int nIndex = 0; nIndex < m_nNumMasterEntries; nIndex++)
                                {
                                    if (FindAxisStringIndex(m_MasterEntries[nIndex].m_RegLocation) == VelbetorAxisScan[nIndexScanIndex])
                                    {
                                        if (FindMatchingMasterEntry(GetMatchString(m_MasterEntries[nIndex]), m_MasterEntries[nIndex].m_nIndex) == -1)
                                        {
                                            if (FilterOut(m_MasterEntries[nIndex]) == false)
                                            {
                                                ListViewItem Item = DataListView.Items.Add("");
                                                m_MasterEntries[nIndex].m_nListItemIndex = Item.Index;
                                                Item.SubItems.Add(GetMatchString(m_MasterEntries[nIndex]));
                                                Item.SubItems.Add(m_MasterEntries[nIndex].m_nIndex.ToString());
                                                Item.SubItems.Add(m_MasterEntries[nIndex].m_Value);
                                                Item.SubItems.Add("No Data");
                                            }
                                        }
                                    }
                                }

                                for (int nCompIndex = 0; nCompIndex < m_nNumComparisonEntries; nCompIndex++)
                                {
                                    if (FindAxisStringIndex(m_ComparisonEntries[nCompIndex].m_RegLocation) == VelbetorAxisScan[nIndexScanIndex])
                                    {
                                        int MatchIndex = -1;
                                        if ((MatchIndex = FindMatchingMasterEntry(GetMatchString(m_ComparisonEntries[nCompIndex]), m_ComparisonEntries[nCompIndex].m_nIndex)) == -1)
                                        {
                                            if (FilterOut(m_ComparisonEntries[nCompIndex]) == false)
                                            {
                                                ListViewItem Item = DataListView.Items.Add("");
                                                m_ComparisonEntries[nCompIndex].m_nListItemIndex = Item.Index;
                                                Item.SubItems.Add(GetMatchString(m_ComparisonEntries[nCompIndex]));
                                                Item.SubItems.Add(m_ComparisonEntries[nCompIndex].m_nIndex.ToString());
                                                Item.SubItems.Add("No Data");
                                                Item.SubItems.Add(m_ComparisonEntries[nCompIndex].m_Value);
                                            }
                                            
                                        }
                                        else
                                        {
                                            if (FilterOut(m_ComparisonEntries[nCompIndex]) == false)
                                            {
                                                DataListView.Items[MatchIndex].SubItems[4].Text = m_ComparisonEntries[nCompIndex].m_Value;
                                                m_ComparisonEntries[nCompIndex].m_nListItemIndex = MatchIndex;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    UpdateListViewStatusEntries();

                    break;
            }
        }
        /// <summary>
        /// True when the entry is hidden by the Id box. With an id chosen, other ids are hidden.
        /// The VelbetorCmm choice (id 4 with the flag) shows only entries whose location contains
        /// VelbetorCmm, and the plain id choice hides those entries, so Velbetor004 and VelbetorCmm split id 4
        /// between them. With All Id's nothing is hidden.
        /// </summary>
        private bool FilterOut(BackupEntryClass Entry)
        {
            bool bFilterOut = false;
            // Example with Velbetor004 chosen (id 4, flag clear): an id 2 entry fails the first
            // test and is hidden. An id 4 entry located under VelbetorCmm\Axis0 passes the first
            // two tests and is hidden by the third. An id 4 entry under Axis0 alone is shown. The
            // Contains calls need a non-null location, which every stored entry has, since parsing
            // calls Contains on each section's location.
            if (m_nIdFilter != 0 && m_nIdFilter != Entry.m_nVelbetorId)
            {
                bFilterOut = true;
            }
            else if (m_bFilterVelbetorCmm == true && Entry.m_RegLocation.Contains("VelbetorCmm") == false)
            {
                bFilterOut = true;
            }
            else if (m_nIdFilter != 0 && m_bFilterVelbetorCmm == false && Entry.m_RegLocation.Contains("VelbetorCmm") == true)
            {
                bFilterOut = true;
            }

            return bFilterOut;
        }
        /// <summary>
        /// Maps a row back to the master entry shown in it by a linear scan of m_nListItemIndex. It
        /// returns null when the row holds only a comparison entry. UpdateListViewStatusEntries
        /// calls this for every row, so colouring costs rows times entries.
        /// </summary>
        private BackupEntryClass FindMatchingMasterBackup(int n)
        {
            for (int nIndex = 0; nIndex < m_nNumMasterEntries; nIndex++)
            {
                if (m_MasterEntries[nIndex].m_nListItemIndex == n)
                {
                    return (m_MasterEntries[nIndex]);
                }
            }
            return null;
        }
        /// <summary>
        /// Row-to-entry lookup for the comparison side. For a shared row it returns the comparison
        /// entry whose value fills the Comparison value cell; null means the row has no comparison
        /// entry.
        /// </summary>
        private BackupEntryClass FindMatchingComparisonBackup(int n)
        {
            for (int nIndex = 0; nIndex < m_nNumComparisonEntries; nIndex++)
            {
                if (m_ComparisonEntries[nIndex].m_nListItemIndex == n)
                {
                    return (m_ComparisonEntries[nIndex]);
                }
            }
            return null;
        }
        /// <summary>
        /// Colours every row and sets the status picture. ImageIndex 0, 1 and 2 are the red, green
        /// and orange images that OnLoad adds to FormImageList in that order; they mean values
        /// differ, values are equal, and a side is missing. The first loop gives each row exactly
        /// one colour and one count, so the three counts add up to the row count. The Diff By block
        /// may then recolour rows and raise the error count.
        /// </summary>
        private void UpdateListViewStatusEntries()
        {
            int nIdenticalEntries = 0;
            int nNoDataMatchEntries = 0;
            int nErrorMatchEntries = 0;
            for (int i = 0; i < DataListView.Items.Count; i++)
            {
                BackupEntryClass Entry1 = FindMatchingMasterBackup(i);
                BackupEntryClass Entry2 = FindMatchingComparisonBackup(i);
                //Have to compare for double data to get around +1.0 vs 1.0
                if (Entry1 != null && Entry2 != null && Entry1.m_nKeyType == 5)
                {
                    // The numeric comparison needs text in both value cells. If the master value
                    // fails to parse, both numbers keep their starting values 0.0 and 0.1 and the
                    // row turns red. If only the comparison value fails, it keeps 0.1.
                    // Double.Parse follows the current culture, so the decimal separator depends
                    // on the system settings.
                    if (DataListView.Items[i].SubItems[3].Text != "" &&
                        DataListView.Items[i].SubItems[4].Text != "" &&
                        DataListView.Items[i].SubItems[3].Text != "No Data" &&
                        DataListView.Items[i].SubItems[4].Text != "No Data")
                    {
                        double DoubleMasterValue = 0.0;
                        double DoubleComparisonValue = 0.1;

                        try
                        {
                            DoubleMasterValue = Double.Parse(Entry1.m_Value);
                            DoubleComparisonValue = Double.Parse(Entry2.m_Value);
                        }
                        catch (Exception)
                        {
                        }

                        if (DoubleMasterValue != DoubleComparisonValue)
                        {
                            DataListView.Items[i].ImageIndex = 0;
                            nErrorMatchEntries++;
                        }
                        else
                        {
                            DataListView.Items[i].ImageIndex = 1;
                            nIdenticalEntries++;
                        }
                    }
                    else
                    {
                        DataListView.Items[i].ImageIndex = 2;
                        nNoDataMatchEntries++;
                    }
                }
                else if (DataListView.Items[i].SubItems[3].Text != "" && 
                    DataListView.Items[i].SubItems[4].Text != "" &&
                    DataListView.Items[i].SubItems[3].Text != "No Data" && 
                    DataListView.Items[i].SubItems[4].Text != "No Data")
                {
                    // Other rows compare the cell text exactly, so 1.0 and +1.0 count as different
                    // here. Rows with a missing side fall through to the orange branch below.
                    if (DataListView.Items[i].SubItems[3].Text != DataListView.Items[i].SubItems[4].Text)
                    {
                        DataListView.Items[i].ImageIndex = 0;
                        nErrorMatchEntries++;
                    }
                    else
                    {
                        DataListView.Items[i].ImageIndex = 1;
                        nIdenticalEntries++;
                    }
                }
                else
                {
                    DataListView.Items[i].ImageIndex = 2;
                    nNoDataMatchEntries++;
                }
            }
            // In master-only mode every row above was orange, because its comparison cell reads No
            // Data. Diff By 1 and 2 then recolour rows by comparing master entries that share a
            // RegKey. Each mismatch they find adds to the error count and turns the status picture
            // red. Every row here comes from a master entry, so the lookups below return non-null
            // entries.
            if (m_nNumMasterEntries != 0 && m_nNumComparisonEntries == 0)
            {
                switch (m_nDiffByIndex)
                {
                    case 1: //Axis change
                        {
                            BackupEntryClass MatchBackupEntry = null;
                            int nMatchKeyIndex = -1;

                            // Walks the rows in list order. The first row of a RegKey run with an
                            // index of 0 or more becomes the reference. Every row anywhere in the
                            // list with the same RegKey and a higher index is compared with it and
                            // coloured. Example: rows for key Gain with indexes 0, 1 and 2 holding
                            // 5, 5 and 7 give row 1 green, row 2 red with one error, and row 0
                            // green because at least one row matched it.
                            for (int i = 0; i < DataListView.Items.Count; i++)
                            {
                                BackupEntryClass Entry1 = FindMatchingMasterBackup(i);
                                int nIdenticalEntries1 = 0;

                                // nMatchKeyIndex returns to -1 when the RegKey differs from that
                                // of the last reference. The next row with a valid index can then
                                // start a new reference.
                                if (MatchBackupEntry != null && MatchBackupEntry.m_RegKey != Entry1.m_RegKey)
                                {
                                    nMatchKeyIndex = -1;
                                }
                                if (Entry1 != null && Entry1.m_nIndex > -1 && nMatchKeyIndex == -1)
                                {
                                    nMatchKeyIndex = Entry1.m_nIndex;
                                    MatchBackupEntry = Entry1;

                                    for (int j = 0; j < DataListView.Items.Count; j++)
                                    {
                                        BackupEntryClass Entry2 = FindMatchingMasterBackup(j);

                                        if (Entry1.m_RegKey == Entry2.m_RegKey && Entry2.m_nIndex > nMatchKeyIndex)
                                        {

                                            if (Entry1 != null && Entry2 != null && Entry1.m_nKeyType == 5)
                                            {
                                                if (Entry1.m_Value != "" &&
                                                    Entry2.m_Value != "" &&
                                                    Entry1.m_Value != "No Data" &&
                                                    Entry2.m_Value != "No Data")
                                                {
                                                    double DoubleMasterValue = 0.0;
                                                    double DoubleComparisonValue = 0.1;

                                                    try
                                                    {
                                                        DoubleMasterValue = Double.Parse(Entry1.m_Value);
                                                        DoubleComparisonValue = Double.Parse(Entry2.m_Value);
                                                    }
                                                    catch (Exception)
                                                    {
                                                    }

                                                    if (DoubleMasterValue != DoubleComparisonValue)
                                                    {
                                                        DataListView.Items[j].ImageIndex = 0;
                                                        nErrorMatchEntries++;
                                                    }
                                                    else
                                                    {
                                                        DataListView.Items[j].ImageIndex = 1;
                                                        nIdenticalEntries1++;
                                                    }
                                                }
                                                else
                                                {
                                                    DataListView.Items[j].ImageIndex = 2;
                                                }
                                            }
                                            else if (Entry1.m_Value != "" && 
                                                Entry2.m_Value != "" &&
                                                Entry1.m_Value != "No Data" &&
                                                Entry2.m_Value != "No Data")
                                            {
                                                if (Entry1.m_Value != Entry2.m_Value)
                                                {
                                                    DataListView.Items[j].ImageIndex = 0;
                                                    nErrorMatchEntries++;
                                                }
                                                else
                                                {
                                                    DataListView.Items[j].ImageIndex = 1;
                                                    nIdenticalEntries1++;
                                                }
                                            }
                                            else
                                            {
                                                DataListView.Items[j].ImageIndex = 2;
                                            }
                                        }
                                    }
                                    // The reference row itself is green when at least one compared
                                    // row equalled it. It is red otherwise, including when no row
                                    // was compared at all.
                                    if (nIdenticalEntries1 > 0)
                                    {
                                        DataListView.Items[i].ImageIndex = 1;
                                    }
                                    else
                                    {
                                        DataListView.Items[i].ImageIndex = 0;
                                    }
                                }
                            }
                            break;
                        }
                    case 2: //Channel change
                        {
                            BackupEntryClass MatchBackupEntry = null;
                            int nMatchAxisIndex = -1;

                            for (int i = 0; i < DataListView.Items.Count; i++)
                            {
                                BackupEntryClass Entry1 = FindMatchingMasterBackup(i);
                                int nIdenticalEntries1 = 0;

                                int nChannelIndex = -1;
                                int nCompareChannelIndex = -1;
                                // A row's channel is the highest N from 15 down to 0 for which
                                // AxisN appears in its location, so Axis12 is read as 12 and not
                                // as 1. A row with no AxisN keeps -1 and cannot become a
                                // reference.
                                for (int j = 15; j >= 0; j--)
                                {
                                    string TestString = "Axis" + j.ToString();
                                    if (Entry1.m_RegLocation.Contains(TestString))
                                    {
                                        nChannelIndex = j;
                                        break;
                                    }
                                }
                                if (MatchBackupEntry != null && MatchBackupEntry.m_RegKey != Entry1.m_RegKey)
                                {
                                    nMatchAxisIndex = -1;
                                }
                                if (Entry1 != null && nChannelIndex > -1 && nMatchAxisIndex == -1)
                                {
                                    nMatchAxisIndex = nChannelIndex;
                                    MatchBackupEntry = Entry1;

                                    for (int j = 0; j < DataListView.Items.Count; j++)
                                    {
                                        BackupEntryClass Entry2 = FindMatchingMasterBackup(j);

                                        for (int k = 15; k >= 0; k--)
                                        {
                                            string TestString = "Axis" + k.ToString();
                                            if (Entry2.m_RegLocation.Contains(TestString))
                                            {
                                                nCompareChannelIndex = k;
                                                break;
                                            }
                                        }

                                        // Rows with the same RegKey on a higher channel than the
                                        // reference are compared with it, using the same rules and
                                        // colours as the axis case.
                                        if (Entry1.m_RegKey == Entry2.m_RegKey && nCompareChannelIndex > nMatchAxisIndex)
                                        {

                                            if (Entry1 != null && Entry2 != null && Entry1.m_nKeyType == 5)
                                            {
                                                if (Entry1.m_Value != "" &&
                                                    Entry2.m_Value != "" &&
                                                    Entry1.m_Value != "No Data" &&
                                                    Entry2.m_Value != "No Data")
                                                {
                                                    double DoubleMasterValue = 0.0;
                                                    double DoubleComparisonValue = 0.1;

                                                    try
                                                    {
                                                        DoubleMasterValue = Double.Parse(Entry1.m_Value);
                                                        DoubleComparisonValue = Double.Parse(Entry2.m_Value);
                                                    }
                                                    catch (Exception)
                                                    {
                                                    }

                                                    if (DoubleMasterValue != DoubleComparisonValue)
                                                    {
                                                        DataListView.Items[j].ImageIndex = 0;
                                                        nErrorMatchEntries++;
                                                    }
                                                    else
                                                    {
                                                        DataListView.Items[j].ImageIndex = 1;
                                                        nIdenticalEntries1++;
                                                    }
                                                }
                                                else
                                                {
                                                    DataListView.Items[j].ImageIndex = 2;
                                                }
                                            }
                                            else if (Entry1.m_Value != "" && 
                                                Entry2.m_Value != "" &&
                                                Entry1.m_Value != "No Data" &&
                                                Entry2.m_Value != "No Data")
                                            {
                                                if (Entry1.m_Value != Entry2.m_Value)
                                                {
                                                    DataListView.Items[j].ImageIndex = 0;
                                                    nErrorMatchEntries++;
                                                }
                                                else
                                                {
                                                    DataListView.Items[j].ImageIndex = 1;
                                                    nIdenticalEntries1++;
                                                }
                                            }
                                            else
                                            {
                                                DataListView.Items[j].ImageIndex = 2;
                                            }
                                        }
                                    }
                                    if (nIdenticalEntries1 > 0)
                                    {
                                        DataListView.Items[i].ImageIndex = 1;
                                    }
                                    else
                                    {
                                        DataListView.Items[i].ImageIndex = 0;
                                    }
                                }
                            }
                        }
                        break;
                }
            }

            // Green only when every row compared equal, which includes an empty list. Otherwise
            // the picture is red when any mismatch was counted, else orange. The first loop puts
            // each row into one count, so one of the three branches always applies. A new Bitmap
            // copy is made on each call.
            if (nIdenticalEntries == DataListView.Items.Count)
            {
                StatusPictureBox.Image = new Bitmap(m_GreenBitmap);
            }
            else if (nErrorMatchEntries > 0)
            {
                StatusPictureBox.Image = new Bitmap(m_RedBitmap);
            }
            else if (nNoDataMatchEntries > 0)
            {
                StatusPictureBox.Image = new Bitmap(m_OrangeBitmap);
            }
        }
        /// <summary>
        /// Builds the key shown in the Key Value column: "Velbetor", the device id padded to three
        /// digits, the location when present, then the key. Example: device 4, location Axis1, key
        /// Gain give Velbetor004\Axis1\Gain. Ids above 999 print with more digits.
        /// </summary>
        private string GetMatchString(BackupEntryClass Entry)
        {
            string MatchString = "Velbetor" + Entry.m_nVelbetorId.ToString("D3") + "\\";
            if (Entry.m_RegLocation != null && Entry.m_RegLocation != "") 
            {
                MatchString += Entry.m_RegLocation + "\\";
            }
            MatchString += Entry.m_RegKey;
            return (MatchString);
        }
        /// <summary>
        /// Builds the same prefix as GetMatchString without the key, ending in a backslash, e.g.
        /// Velbetor004\Axis1\. FindMatchingKeyMasterEntry compares these prefixes to find master
        /// rows that share a device and location.
        /// </summary>
        private string GetMatchKeyString(BackupEntryClass Entry)
        {
            string MatchString = "Velbetor" + Entry.m_nVelbetorId.ToString("D3") + "\\";
            if (Entry.m_RegLocation != null && Entry.m_RegLocation != "")
            {
                MatchString += Entry.m_RegLocation + "\\";
            }
            return (MatchString);
        }
        /// <summary>
        /// Rates a master entry 0, 1 or 2 for the difference sort when only a master file is
        /// loaded, on the same scale as MatchIndex: 0 equal, 2 different, 1 nothing to compare. It
        /// collects the master entries that share this entry's RegKey and compares each with the
        /// first one collected. With Diff By None, or any position other than 1 or 2, the result is
        /// always 1.
        /// </summary>
        private int MatchMasterDiffIndex(int Index)
        {
            int nMatchCount = 0;

            BackupEntryClass Entry = m_MasterEntries[Index];
            switch (m_nDiffByIndex)
            {
                case 1: //Axis change
                    {
                        int nNumEntries = 0;
                        for (int i = 0; i < m_nNumMasterEntries; i++)
                        {
                            // An entry with a valid index always counts itself, so nNumEntries is
                            // 0 only when this entry's own index is -1.
                            if (m_MasterEntries[i].m_RegKey == m_MasterEntries[Index].m_RegKey &&
                                m_MasterEntries[Index].m_nIndex != -1 &&
                                m_MasterEntries[i].m_nIndex != -1)
                            {
                                nNumEntries++;
                            }
                        }

                        if (nNumEntries == 0)
                        {
                            return 1;
                        }
                        // Two parallel arrays: the collected entries and whether each one matched.
                        BackupEntryClass[] ScanBackupEntries = new BackupEntryClass[nNumEntries];
                        bool[] ScanArray = new bool[nNumEntries];
                        nMatchCount = 0;
                        for (int i = 0; i < m_nNumMasterEntries; i++)
                        {
                            if (m_MasterEntries[i].m_RegKey == m_MasterEntries[Index].m_RegKey &&
                                m_MasterEntries[Index].m_nIndex != -1 &&
                                m_MasterEntries[i].m_nIndex != -1)
                            {
                                ScanArray[nMatchCount] = false;
                                ScanBackupEntries[nMatchCount] = m_MasterEntries[i];
                                nMatchCount++;
                            }
                        }
                        // Slot 0 becomes true when the first collected entry equals any other one;
                        // each later slot becomes true when it equals the first. Example: indexes
                        // 0, 1 and 2 holding 5, 5 and 7 give slots true, true, false. The entry
                        // with index 2 then rates 2 and the others rate 0.
                        for (int i = 0; i < nNumEntries - 1; i++)
                        {
                            if (CheckMatch(ScanBackupEntries[0], ScanBackupEntries[i + 1]) == true)
                            {
                                ScanArray[0] = true;
                            }
                        }
                        for (int i = 0; i < nNumEntries - 1; i++)
                        {
                            if (CheckMatch(ScanBackupEntries[i + 1], ScanBackupEntries[0]) == true)
                            {
                                ScanArray[i + 1] = true;
                            }
                        }
                        // The entry is found by its index value, so any collected entry with the
                        // same index and a true slot gives 0.
                        for (int i = 0; i < nNumEntries; i++)
                        {
                            if (ScanBackupEntries[i].m_nIndex == m_MasterEntries[Index].m_nIndex)
                            {
                                if (ScanArray[i] == true)
                                {
                                    return 0;
                                }
                            }
                        }

                        return 2;
                    }
                case 2: //Channel Change
                    {
                        int nNumEntries = 0;
                        for (int i = 0; i < m_nNumMasterEntries; i++)
                        {
                            int nAxisIndex1 = -1;
                            int nAxisIndex2 = -1;
                            // Only whether some AxisN appears matters here. Scanning upward and
                            // overwriting leaves the highest match, e.g. 12 for Axis12.
                            for (int j = 0; j < 16; j++)
                            {
                                string TestString = "Axis" + j.ToString();
                                if (m_MasterEntries[i].m_RegLocation.Contains(TestString))
                                {
                                    nAxisIndex1 = j;
                                }
                                if (m_MasterEntries[Index].m_RegLocation.Contains(TestString))
                                {
                                    nAxisIndex2 = j;
                                }
                            }

                            if (m_MasterEntries[i].m_RegKey == m_MasterEntries[Index].m_RegKey &&
                                nAxisIndex2 != -1 && 
                                nAxisIndex1 != -1)
                            {
                                nNumEntries++;
                            }
                        }

                        // Zero only when this entry's own location has no AxisN, since the entry
                        // otherwise counts itself.
                        if (nNumEntries == 0)
                        {
                            return 1;
                        }
                        BackupEntryClass[] ScanBackupEntries = new BackupEntryClass[nNumEntries];
                        bool[] ScanArray = new bool[nNumEntries];
                        int[] ScanIndexArray = new int[nNumEntries];
                        nMatchCount = 0;
                        for (int i = 0; i < m_nNumMasterEntries; i++)
                        {
                            int nAxisIndex1 = -1;
                            int nAxisIndex2 = -1;
                            for (int j = 0; j < 16; j++)
                            {
                                string TestString = "Axis" + j.ToString();
                                if (m_MasterEntries[i].m_RegLocation.Contains(TestString))
                                {
                                    nAxisIndex1 = j;
                                }
                                if (m_MasterEntries[Index].m_RegLocation.Contains(TestString))
                                {
                                    nAxisIndex2 = j;
                                }
                            }

                            if (m_MasterEntries[i].m_RegKey == m_MasterEntries[Index].m_RegKey &&
                                nAxisIndex2 != -1 &&
                                nAxisIndex1 != -1)
                            {
                                ScanArray[nMatchCount] = false;
                                ScanBackupEntries[nMatchCount] = m_MasterEntries[i];
                                // Records array positions, so the entry is found below by position
                                // rather than by index, which several collected entries may share.
                                ScanIndexArray[nMatchCount] = i;
                                nMatchCount++;
                            }
                        }
                        for (int i = 0; i < nNumEntries - 1; i++)
                        {
                            if (CheckMatch(ScanBackupEntries[0], ScanBackupEntries[i + 1]) == true)
                            {
                                ScanArray[0] = true;
                            }
                        }
                        for (int i = 0; i < nNumEntries - 1; i++)
                        {
                            if (CheckMatch(ScanBackupEntries[i + 1], ScanBackupEntries[0]) == true)
                            {
                                ScanArray[i + 1] = true;
                            }
                        }
                        for (int i = 0; i < nNumEntries; i++)
                        {
                            if (ScanIndexArray[i] == Index)
                            {
                                if (ScanArray[i] == true)
                                {
                                    return 0;
                                }
                            }
                        }

                        return 2;
                    }
                case 0: //No Change
                default:
                    return 1;
            }
        }
        /// <summary>
        /// Uses the same equality rule as row colouring: a numeric comparison when Match1's key
        /// type is 5, exact text otherwise, and false when either value is empty or No Data. Only
        /// Match1's key type is checked.
        /// </summary>
        private bool CheckMatch(BackupEntryClass Match1, BackupEntryClass Match2)
        {
            if (Match1 != null && Match2 != null && Match1.m_nKeyType == 5)
            {
                if (Match1.m_Value != "" &&
                    Match2.m_Value != "" &&
                    Match1.m_Value != "No Data" &&
                    Match2.m_Value != "No Data")
                {
                    double DoubleMasterValue = 0.0;
                    double DoubleComparisonValue = 0.1;

                    try
                    {
                        DoubleMasterValue = Double.Parse(Match1.m_Value);
                        DoubleComparisonValue = Double.Parse(Match2.m_Value);
                    }
                    catch (Exception)
                    {
                    }

                    if (DoubleMasterValue != DoubleComparisonValue)
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
                else
                {
                    return false;
                }
            }
            else if (Match1.m_Value != "" &&
                Match2.m_Value != "" &&
                Match1.m_Value != "No Data" &&
                Match2.m_Value != "No Data")
            {
                if (Match1.m_Value != Match2.m_Value)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// Rates a key string and index across both files: 0 equal, 2 different, 1 when either file
        /// lacks the pair or exactly one side's value is empty. Only the first entry with that key
        /// and index in each array is used. The empty checks run after the comparison and override
        /// it: a master value that is empty against a comparison value of 3 first rates 2, then 1.
        /// With key type 5 and both values empty, both parses fail, so 0.0 and 0.1 differ and the
        /// result stays 2.
        /// </summary>
        private int MatchIndex(string MatchString, int nIndex)
        {
            int nMasterIndex = -1;
            int nComparisonIndex = -1;

            // GetMatchString is rebuilt for each entry on every call. The difference sort calls
            // this once per entry, so its work grows with the square of the entry count.
            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (GetMatchString(m_MasterEntries[i]) == MatchString &&
                    m_MasterEntries[i].m_nIndex == nIndex)
                {
                    nMasterIndex = i;
                    break;
                }
            }
            for (int i = 0; i < m_nNumComparisonEntries; i++)
            {
                if (GetMatchString(m_ComparisonEntries[i]) == MatchString &&
                    m_ComparisonEntries[i].m_nIndex == nIndex)
                {
                    nComparisonIndex = i;
                    break;
                }
            }
            if (nMasterIndex != -1 && nComparisonIndex != -1)
            {
                //Have to compare for double data to get around +1.0 vs 1.0
                int nReturn = 0;
                if (m_MasterEntries[nMasterIndex].m_nKeyType == 5)
                {
                    double DoubleMasterValue = 0.0;
                    double DoubleComparisonValue = 0.1;

                    try
                    {
                        DoubleMasterValue = Double.Parse(m_MasterEntries[nMasterIndex].m_Value);
                        DoubleComparisonValue = Double.Parse(m_ComparisonEntries[nComparisonIndex].m_Value);
                    }
                    catch (Exception)
                    {
                    }

                    if (DoubleMasterValue != DoubleComparisonValue)
                    {
                        nReturn = 2;
                    }
                }
                else
                {
                    if (m_MasterEntries[nMasterIndex].m_Value != m_ComparisonEntries[nComparisonIndex].m_Value)
                    {
                        nReturn = 2;
                    }
                }
                if (m_MasterEntries[nMasterIndex].m_Value == null || m_MasterEntries[nMasterIndex].m_Value == "")
                {
                    if (m_ComparisonEntries[nComparisonIndex].m_Value != null && m_ComparisonEntries[nComparisonIndex].m_Value != "")
                    {
                        nReturn = 1;
                    }
                }
                if (m_MasterEntries[nMasterIndex].m_Value != null && m_MasterEntries[nMasterIndex].m_Value != "")
                {
                    if (m_ComparisonEntries[nComparisonIndex].m_Value == null || m_ComparisonEntries[nComparisonIndex].m_Value == "")
                    {
                        nReturn = 1;
                    }
                }
                return nReturn;
            }
            return (1);
        }
        /// <summary>
        /// Sets every entry to -1, meaning no row, before RefreshData rebuilds the list. The
        /// lookups by row depend on no stale index surviving.
        /// </summary>
        private void ClearListIndexes()
        {
            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                m_MasterEntries[i].m_nListItemIndex = -1;
            }
            for (int i = 0; i < m_nNumComparisonEntries; i++)
            {
                m_ComparisonEntries[i].m_nListItemIndex = -1;
            }
        }
        /// <summary>
        /// Returns the distinct device ids of both files in order of first appearance, master
        /// first, in 999 slots. Only the first pNumEntries slots are valid, and the result is null
        /// when none are found. nID holds the last id seen so runs of one id skip the duplicate
        /// scan. Because nID starts at 0, id 0 is never recorded. bVelbetorCmmFound is set when any
        /// device 4 entry has VelbetorCmm in its location.
        /// </summary>
        private int[] CountVelbetorIds(ref int pNumEntries, ref bool bVelbetorCmmFound)
        {
            // Fixed at 999 slots, so more than 999 distinct ids would index past the end of the
            // array.
            int[] VelbetorIds = new int[999];
            int nID = 0;
            int nNumFound = 0;

            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (m_MasterEntries[i].m_nVelbetorId == 4)
                {
                    if (m_MasterEntries[i].m_RegLocation.Contains("VelbetorCmm") == true)
                    {
                        bVelbetorCmmFound = true;
                    }
                }
                if (m_MasterEntries[i].m_nVelbetorId != nID)
                {
                    bool bPotentialDuplicate = false;
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (VelbetorIds[j] == m_MasterEntries[i].m_nVelbetorId)
                        {
                            nID = VelbetorIds[j];
                            bPotentialDuplicate = true;
                            break;
                        }
                    }
                    if (bPotentialDuplicate == false)
                    {
                        VelbetorIds[nNumFound] = m_MasterEntries[i].m_nVelbetorId;
                        nID = m_MasterEntries[i].m_nVelbetorId;
                        nNumFound++;
                    }
                }
            }
            // nID is reset for the comparison pass, but the found list carries over, so ids
            // already taken from the master file are not added again.
            nID = 0;
            for (int i = 0; i < m_nNumComparisonEntries; i++)
            {
                if (m_ComparisonEntries[i].m_nVelbetorId == 4)
                {
                    if (m_ComparisonEntries[i].m_RegLocation.Contains("VelbetorCmm") == true)
                    {
                        bVelbetorCmmFound = true;
                    }
                }
                if (m_ComparisonEntries[i].m_nVelbetorId != nID)
                {
                    bool bPotentialDuplicate = false;
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (m_ComparisonEntries[i].m_nVelbetorId == 4)
                        {
                            if (m_ComparisonEntries[i].m_RegLocation.Contains("VelbetorCmm") == true)
                            {
                                bVelbetorCmmFound = true;
                            }
                        }
                        if (VelbetorIds[j] == m_ComparisonEntries[i].m_nVelbetorId)
                        {
                            nID = VelbetorIds[j];
                            bPotentialDuplicate = true;
                            break;
                        }
                    }
                    if (bPotentialDuplicate == false)
                    {
                        VelbetorIds[nNumFound] = m_ComparisonEntries[i].m_nVelbetorId;
                        nID = m_ComparisonEntries[i].m_nVelbetorId;
                        nNumFound++;
                    }
                }
            }
            if (nNumFound > 0)
            {
                pNumEntries = nNumFound;
                return VelbetorIds;
            }
            pNumEntries = 0;
            return null;
        }
        /// <summary>
        /// Collects the distinct m_nIndex values of both files in file order, then rewrites the
        /// list with the values 0 to 15 in ascending order. If any value found lies outside 0 to
        /// 15, the last counted slot becomes -1. Example: found values 3, -1, 0 become 0, 3, -1,
        /// and pNumEntries is 3. The result is null, with pNumEntries 0, when both files are empty.
        /// </summary>
        private int[] CountVelbetorIndexs(ref int pNumEntries)
        {
            // The 17 slots hold the 16 values 0 to 15 plus one more. Slots not filled start as -1.
            int[] Index = new int[17];
            int nID = -2;
            int nNumFound = 0;
            
            for (int i = 0; i < 17; i++)
            {
                Index[i] = -1;
            }

            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (m_MasterEntries[i].m_nIndex != nID)
                {
                    bool bPotentialDuplicate = false;
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (Index[j] == m_MasterEntries[i].m_nIndex)
                        {
                            nID = Index[j];
                            bPotentialDuplicate = true;
                            break;
                        }
                    }
                    if (bPotentialDuplicate == false)
                    {
                        Index[nNumFound] = m_MasterEntries[i].m_nIndex;
                        nID = m_MasterEntries[i].m_nIndex;
                        nNumFound++;
                    }
                }
            }
            nID = 0;
            for (int i = 0; i < m_nNumComparisonEntries; i++)
            {
                if (m_ComparisonEntries[i].m_nIndex != nID)
                {
                    bool bPotentialDuplicate = false;
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (Index[j] == m_ComparisonEntries[i].m_nIndex)
                        {
                            nID = Index[j];
                            bPotentialDuplicate = true;
                            break;
                        }
                    }
                    if (bPotentialDuplicate == false)
                    {
                        Index[nNumFound] = m_ComparisonEntries[i].m_nIndex;
                        nID = m_ComparisonEntries[i].m_nIndex;
                        nNumFound++;
                    }
                }
            }
            if (nNumFound > 0)
            {
                // The found values are copied first because the loop below overwrites Index in
                // place while it still needs to read them.
                int[] SortIndex = new int[17];
                nID = 0;
                for (int i = 0; i < nNumFound; i++)
                {
                    SortIndex[i] = Index[i];
                }
                for (int i = 0; i < 16; i++)
                {
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (SortIndex[j] == i)
                        {
                            Index[nID] = i;
                            nID++;
                        }
                    }
                }
                // pNumEntries still counts this last slot, so RefreshData's index sort scans for
                // -1 as its final group.
                if (nID < nNumFound)
                {
                    Index[nNumFound - 1] = -1;
                }
                pNumEntries = nNumFound;

                return Index;
            }

            pNumEntries = 0;
            return null;
        }
        /// <summary>
        /// Same as CountVelbetorIndexs, but over the axis numbers from FindAxisStringIndex, with -2 (no
        /// axis) placed last. The 18 slots hold the 17 possible values 0-15 and -2. Example: found
        /// 3, -2, 1 become 1, 3, -2.
        /// </summary>
        private int[] CountVelbetorAxisIndexs(ref int pNumEntries)
        {
            int[] Index = new int[18];
            int nID = -2;
            int nNumFound = 0;


            for (int i = 0; i < 18; i++)
            {
                Index[i] = -1;
            }
            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (FindAxisStringIndex(m_MasterEntries[i].m_RegLocation) != nID)
                {
                    bool bPotentialDuplicate = false;
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (Index[j] == FindAxisStringIndex(m_MasterEntries[i].m_RegLocation))
                        {
                            nID = Index[j];
                            bPotentialDuplicate = true;
                            break;
                        }
                    }
                    if (bPotentialDuplicate == false)
                    {
                        Index[nNumFound] = FindAxisStringIndex(m_MasterEntries[i].m_RegLocation);
                        nID = m_MasterEntries[i].m_nIndex;
                        nNumFound++;
                    }
                }
            }
            // Same carry-over as in CountVelbetorIndexs: nID restarts for the comparison file
            // while the found list is kept.
            nID = 0;
            for (int i = 0; i < m_nNumComparisonEntries; i++)
            {
                if (FindAxisStringIndex(m_ComparisonEntries[i].m_RegLocation) != nID)
                {
                    bool bPotentialDuplicate = false;
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (Index[j] == FindAxisStringIndex(m_ComparisonEntries[i].m_RegLocation))
                        {
                            nID = Index[j];
                            bPotentialDuplicate = true;
                            break;
                        }
                    }
                    if (bPotentialDuplicate == false)
                    {
                        Index[nNumFound] = FindAxisStringIndex(m_ComparisonEntries[i].m_RegLocation);
                        nID = m_ComparisonEntries[i].m_nIndex;
                        nNumFound++;
                    }
                }
            }
            if (nNumFound > 0)
            {
                int[] SortIndex = new int[18];
                nID = 0;
                for (int i = 0; i < nNumFound; i++)
                {
                    SortIndex[i] = Index[i];
                }
                for (int i = 0; i < 16; i++)
                {
                    for (int j = 0; j < nNumFound; j++)
                    {
                        if (SortIndex[j] == i)
                        {
                            Index[nID] = i;
                            nID++;
                        }
                    }
                }
                if (nID < nNumFound)
                {
                    // -2 is the value FindAxisStringIndex gives a location with no axis, so
                    // RefreshData's axis sort gathers those entries in this last group.
                    Index[nNumFound - 1] = -2;
                }
                pNumEntries = nNumFound;

                return Index;
            }

            pNumEntries = 0;
            return null;
        }
        /// <summary>
        /// Maps a location to its axis number 0-15. Returns -2 when no AxisN appears, and
        /// CountVelbetorAxisIndexs places that value last in the sort.
        /// </summary>
        private int FindAxisStringIndex(string RegLocation)
        {
            // The two-digit names are tested first because Axis1 is also contained in Axis10 to
            // Axis15. Tested in plain order, a location containing Axis12 would give 1. Example: a
            // location containing Axis12 returns 12 at the third test. RegLocation must not be
            // null.
            if (RegLocation.Contains("Axis10"))
            {
                return (10);
            }
            if (RegLocation.Contains("Axis11"))
            {
                return (11);
            }
            if (RegLocation.Contains("Axis12"))
            {
                return (12);
            }
            if (RegLocation.Contains("Axis13"))
            {
                return (13);
            }
            if (RegLocation.Contains("Axis14"))
            {
                return (14);
            }
            if (RegLocation.Contains("Axis15"))
            {
                return (15);
            }
            if (RegLocation.Contains("Axis0"))
            {
                return (0);
            }
            if (RegLocation.Contains("Axis1"))
            {
                return (1);
            }
            if (RegLocation.Contains("Axis2"))
            {
                return (2);
            }
            if (RegLocation.Contains("Axis3"))
            {
                return (3);
            }
            if (RegLocation.Contains("Axis4"))
            {
                return (4);
            }
            if (RegLocation.Contains("Axis5"))
            {
                return (5);
            }
            if (RegLocation.Contains("Axis6"))
            {
                return (6);
            }
            if (RegLocation.Contains("Axis7"))
            {
                return (7);
            }
            if (RegLocation.Contains("Axis8"))
            {
                return (8);
            }
            if (RegLocation.Contains("Axis9"))
            {
                return (9);
            }
            return (-2);
        }
        /// <summary>
        /// Finds the row already showing MatchString in its Key Value cell for a master entry with
        /// the same index, or returns -1. Only master entries that have a row are checked, so the
        /// result depends on which master rows RefreshData has added so far. That is what keeps
        /// duplicate master entries to one row.
        /// </summary>
        private int FindMatchingMasterEntry(string MatchString, int nMatchIndex)
        {
            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (m_MasterEntries[i].m_nListItemIndex != -1)
                {
                    ListViewItem Item;
                    Item = DataListView.Items[m_MasterEntries[i].m_nListItemIndex];
                    if (Item.SubItems[1].Text == MatchString)
                    {
                        if (m_MasterEntries[i].m_nIndex == nMatchIndex)
                        {
                            return (m_MasterEntries[i].m_nListItemIndex);
                        }
                    }
                }
            }
            return (-1);
        }
        /// <summary>
        /// Returns the row just after a group of master rows that share a device and location;
        /// RefreshData inserts an unmatched comparison entry there. It takes the first master entry
        /// with a row and this prefix, then the last later master entry in array order with the
        /// prefix and a row index above 0. It returns that entry's row plus one: matching master
        /// entries on rows 1, 2 and 3 give 4. The result is -1 when no master entry with the prefix
        /// has a row.
        /// </summary>
        private int FindMatchingKeyMasterEntry(string MatchString, int nMatchIndex)
        {
            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (m_MasterEntries[i].m_nListItemIndex != -1 && GetMatchKeyString(m_MasterEntries[i]) == MatchString)
                {
                    int nEnd = i;
                    for (int j = i + 1; j < m_nNumMasterEntries; j++)
                    {
                        if (GetMatchKeyString(m_MasterEntries[j]) == MatchString && m_MasterEntries[j].m_nListItemIndex > 0)
                        {
                            nEnd = j;
                        }
                    }
                    if (m_MasterEntries[nEnd].m_nListItemIndex != -1)
                    {
                        return (m_MasterEntries[nEnd].m_nListItemIndex + 1);
                    }
                    return (-1);
                }
            }
            return (-1);
        }
        /// <summary>
        /// Keeps recorded rows in step after a row is inserted at nStartIndex: every entry on that
        /// row or later moves down one. Example: after an insert at 3, entries on rows 3 and 4 move
        /// to 4 and 5, while row 2 and entries with -1 stay unchanged.
        /// </summary>
        private void UpdateEntryIndexes(int nStartIndex)
        {
            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (m_MasterEntries[i].m_nListItemIndex >= nStartIndex)
                {
                    m_MasterEntries[i].m_nListItemIndex++;
                }
            }
            for (int i = 0; i < m_nNumComparisonEntries; i++)
            {
                if (m_ComparisonEntries[i].m_nListItemIndex >= nStartIndex)
                {
                    m_ComparisonEntries[i].m_nListItemIndex++;
                }
            }
        }
        /// <summary>
        /// Finds a master entry by its data, key string and index, instead of by row text, and
        /// returns its row. That row is -1 when the master entry has none, for example when
        /// FilterOut hid it, and the caller then treats it like no match.
        /// </summary>
        private int FindMatchingMasterEntryFromData(string MatchString, int nMatchIndex)
        {
            for (int i = 0; i < m_nNumMasterEntries; i++)
            {
                if (GetMatchString(m_MasterEntries[i]) == MatchString)
                {
                    if (m_MasterEntries[i].m_nIndex == nMatchIndex)
                    {
                        return (m_MasterEntries[i].m_nListItemIndex);
                    }
                }
            }
            return (-1);
        }

#region Form Event Functions
        private void OnFormClosing(object sender, FormClosingEventArgs e)
        {
        }

        private void OnClose(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Refreshes only when the position really changes. A position of -1, as when the box has
        /// no selection, keeps the current sort. OnLoad's first SelectedIndex of 0 therefore
        /// redraws nothing, since the sort is already 0.
        /// </summary>
        private void OnSortChanged(object sender, EventArgs e)
        {
            int Last = m_nSortType;
            if (SortByComboBox.SelectedIndex >= 0)
            {
                m_nSortType = SortByComboBox.SelectedIndex;
            }
            if (Last != m_nSortType)
            {
                RefreshData();
            }
        }

        /// <summary>
        /// Builds the combo items, the row images and the status bitmaps before anything is loaded,
        /// because RefreshData and UpdateListViewStatusEntries use them. It then loads the startup
        /// files, fills the Id box and builds the rows. Finally it records the width that
        /// OnFormResize caps the form at.
        /// </summary>
        private void OnLoad(object sender, EventArgs e)
        {
            //Disable mouse wheel in this Combo Box
            SortByComboBox.MouseWheel += new MouseEventHandler(this.SortByComboBox_MouseWheel);

            //Set sort modes
            SortByComboBox.Items.Add("No Sort");
            // The order of these items must match the case numbers in RefreshData, 0 to 4, since
            // m_nSortType is the selected position.
            SortByComboBox.Items.Add("Sort by VelbetorId");
            SortByComboBox.Items.Add("Sort by Indexed First");
            SortByComboBox.Items.Add("Sort by Difference");
            SortByComboBox.Items.Add("Sort by Axis Key");
            SortByComboBox.SelectedIndex = 0;

            DiffByComboBox.Items.Add("None");
            DiffByComboBox.Items.Add("Axis");
            DiffByComboBox.Items.Add("Channel");
            // Diff By starts disabled. OnUpdateMasterFile enables it when a master file is loaded
            // with no comparison file.
            DiffByComboBox.Enabled = false;
            // Setting SelectedIndex from -1 to 0 raises OnDiffByChanged. This flag makes that call
            // skip RefreshData, since no file is loaded yet and OnLoad ends with a full refresh.
            m_bSuppressRedraw = true;
            DiffByComboBox.SelectedIndex = 0;
            m_nDiffByIndex = 0;

            // The three row images are added red, green, orange, so their positions 0, 1 and 2 are
            // the ImageIndex values UpdateListViewStatusEntries uses. They are 32 by 20, while the
            // image list set up in InitializeComponent shows images at 60 by 20.
            Bitmap Red = new Bitmap(32, 20);
            for (int i = 0; i < Red.Width; i++)
            {
                for (int j = 0; j < Red.Height; j++)
                {
                    Color RedPixel = Red.GetPixel(i, j);
                    RedPixel = Color.Red;
                    Red.SetPixel(i, j, RedPixel);
                }
            }
            FormImageList.Images.Add(Red);

            Bitmap Green = new Bitmap(32, 20);
            for (int i = 0; i < Green.Width; i++)
            {
                for (int j = 0; j < Green.Height; j++)
                {
                    Color GreenPixel = Green.GetPixel(i, j);
                    GreenPixel = Color.Green;
                    Green.SetPixel(i, j, GreenPixel);
                }
            }
            FormImageList.Images.Add(Green);

            Bitmap Orange = new Bitmap(32, 20);
            for (int i = 0; i < Orange.Width; i++)
            {
                for (int j = 0; j < Orange.Height; j++)
                {
                    Color OrangePixel = Orange.GetPixel(i, j);
                    OrangePixel = Color.Orange;
                    Orange.SetPixel(i, j, OrangePixel);
                }
            }
            FormImageList.Images.Add(Orange);

            DataListView.SmallImageList = FormImageList;
            DataListView.LabelEdit = false;
            
            // The status blocks are 80 by 20, close to the 81 by 20 status picture box.
            m_RedBitmap = new Bitmap(80, 20);
            for (int i = 0; i < m_RedBitmap.Width; i++)
            {
                for (int j = 0; j < m_RedBitmap.Height; j++)
                {
                    Color RedPixel = m_RedBitmap.GetPixel(i, j);
                    RedPixel = Color.Red;
                    m_RedBitmap.SetPixel(i, j, RedPixel);
                }
            }
            m_GreenBitmap = new Bitmap(80, 20);
            for (int i = 0; i < m_GreenBitmap.Width; i++)
            {
                for (int j = 0; j < m_GreenBitmap.Height; j++)
                {
                    Color GreenPixel = m_GreenBitmap.GetPixel(i, j);
                    GreenPixel = Color.Green;
                    m_GreenBitmap.SetPixel(i, j, GreenPixel);
                }
            }
            m_OrangeBitmap = new Bitmap(80, 20);
            for (int i = 0; i < m_OrangeBitmap.Width; i++)
            {
                for (int j = 0; j < m_OrangeBitmap.Height; j++)
                {
                    Color OrangePixel = m_OrangeBitmap.GetPixel(i, j);
                    OrangePixel = Color.Orange;
                    m_OrangeBitmap.SetPixel(i, j, OrangePixel);
                }
            }

            // UpdateFile fills m_MasterEntries and m_nNumMasterEntries directly. SetMasterEntries
            // then copies those references into a new array and shows the path text. If the load
            // fails, the arrays keep whatever they held when it stopped.
            if (CommandLineArg1 != null)
            {
                UpdateFile(CommandLineArg1, true);
                SetMasterEntries(m_nNumMasterEntries, m_MasterEntries, MasterFileTextBox.Text);
            }
            if (CommandLineArg2 != null)
            {
                UpdateFile(CommandLineArg2, false);
                SetComparisonEntries(m_nNumComparisonEntries, m_ComparisonEntries, ComparisonFileTextBox.Text);
            }

            // GenerateIds comes first so that the Id filter matches the loaded ids. Changing the
            // Id box's selection can itself raise OnIdFilterChanged and a refresh; the explicit
            // RefreshData covers a selection that did not change.
            GenerateIds();
            RefreshData();
            // From now on OnFormResize keeps the form from growing wider than it is after loading.
            m_StartWidth = this.Width;
        }

        /// <summary>
        /// Marking the wheel event handled keeps scrolling over the Sort by box from changing the
        /// sort and rebuilding the list.
        /// </summary>
        private void SortByComboBox_MouseWheel(object sender, MouseEventArgs e)
        {
            ((HandledMouseEventArgs)e).Handled = true;
        }

        /// <summary>
        /// Loads a master file through the dialog. Diff By is enabled here only when no comparison
        /// entries exist, since the difference modes compare master entries with each other.
        /// Loading by drag and drop, Re-Scan or the startup paths does not change it.
        /// </summary>
        private void OnUpdateMasterFile(object sender, EventArgs e)
        {
            if (SpecifyAndLoadFile(true))
            {
                SetMasterEntries(m_nNumMasterEntries, m_MasterEntries, MasterFileTextBox.Text);
                GenerateIds();
                RefreshData();
                if (m_nNumComparisonEntries == 0)
                {
                    if (DiffByComboBox.Enabled == false)
                    {
                        DiffByComboBox.Enabled = true;
                    }
                }
            }
        }
        /// <summary>
        /// Once comparison entries exist, Diff By is disabled. m_nDiffByIndex keeps its value, but
        /// colouring and the difference sort read it only when there are no comparison entries.
        /// </summary>
        private void OnUpdateComparisonFile(object sender, EventArgs e)
        {
            if (SpecifyAndLoadFile(false))
            {
                SetComparisonEntries(m_nNumComparisonEntries, m_ComparisonEntries, ComparisonFileTextBox.Text);
                GenerateIds();
                RefreshData();
                if (m_nNumComparisonEntries != 0)
                {
                    if (DiffByComboBox.Enabled == true)
                    {
                        m_bSuppressRedraw = true;
                        DiffByComboBox.Enabled = false;
                    }
                }
            }
        }
        /// <summary>
        /// Every selection is undone as soon as it happens, so no row stays selected.
        /// </summary>
        private void OnItemSelelcted(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            if (e.IsSelected)
            {
                e.Item.Focused = false;
                e.Item.Selected = false;
            }
        }
        /// <summary>
        /// Loads dropped files. A single file goes to the master or comparison side depending on
        /// where it was dropped. Two files load as master and comparison in the order given. Any
        /// other count loads nothing but still rebuilds the Id box and rows. Errors during loading
        /// are shown in a message box.
        /// </summary>
        private void OnDragDrop(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                string[] path = (string[])e.Data.GetData(DataFormats.FileDrop);

                try
                {
                    int nDraggedFiles = path.Length;
                    switch (nDraggedFiles)
                    {
                        case 1:
                            {
                                //Calculate Left Side Drop line
                                int nVisibleDroplineWidth = 0;
                                // The drop line is the right edge of the Master Value column: the
                                // widths of the first four columns plus the form's left edge,
                                // since e.X is in screen coordinates. Example: with widths 90,
                                // 450, 60 and 264 and the form at screen X 100, a drop right of
                                // 964 loads the comparison file.
                                for (int i = 0; i < 4; i++)
                                {
                                    nVisibleDroplineWidth += DataListView.Columns[i].Width;
                                }
                                nVisibleDroplineWidth += this.Left;
                                if (e.X > nVisibleDroplineWidth)
                                {
                                    UpdateFile(path[0], false);
                                    SetComparisonEntries(m_nNumComparisonEntries, m_ComparisonEntries, ComparisonFileTextBox.Text);
                                }
                                else
                                {
                                    UpdateFile(path[0], true);
                                    SetMasterEntries(m_nNumMasterEntries, m_MasterEntries, MasterFileTextBox.Text);
                                }

                                break;
                            }
                        case 2:
                            {
                                UpdateFile(path[0], true);
                                SetMasterEntries(m_nNumMasterEntries, m_MasterEntries, MasterFileTextBox.Text);
                                UpdateFile(path[1], false);
                                SetComparisonEntries(m_nNumComparisonEntries, m_ComparisonEntries, ComparisonFileTextBox.Text);
                            }
                            break;
                    }
                    GenerateIds();
                    RefreshData();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }
        }
        /// <summary>
        /// Only file drops get the Copy effect, which lets OnDragDrop run for them; anything else
        /// is refused.
        /// </summary>
        private void OnDragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                e.Effect = DragDropEffects.Copy;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }
        /// <summary>
        /// The VelbetorCmm flag is reset first because FindFilterMatch only ever sets it.
        /// </summary>
        private void OnIdFilterChanged(object sender, EventArgs e)
        {
            // Position 0 is All Id's. Position -1, as when the box has just been cleared, is
            // treated the same way.
            if (IdComboBox.SelectedIndex > 0)
            {
                m_bFilterVelbetorCmm = false;
                m_nIdFilter = FindFilterMatch(IdComboBox.SelectedIndex, ref m_bFilterVelbetorCmm);
            }
            else
            {
                m_nIdFilter = 0;
                m_bFilterVelbetorCmm = false;
            }

            RefreshData();
        }
        /// <summary>
        /// Maps a combo position to a device id. Position 0 is All Id's, 1..n are the ids in m_Ids
        /// order, and an optional last VelbetorCmm item maps to id 4 with the VelbetorCmm flag. Example:
        /// for All Id's, Velbetor001, Velbetor004, VelbetorCmm, position 2 gives m_Ids[1] = 4 and position 3
        /// gives 4 with the flag. nIndex must be at least 1.
        /// </summary>
        private int FindFilterMatch(int nIndex, ref bool bVelbetorCmm)
        {
            if (nIndex == (IdComboBox.Items.Count - 1))
            {
                if (IdComboBox.Items[nIndex].ToString() == "VelbetorCmm")
                {
                    bVelbetorCmm = true;
                    return 4;
                }
            }
            return m_Ids[nIndex - 1];
        }
        /// <summary>
        /// Rebuilds the Id box after files change. It adds All Id's, then each id from
        /// CountVelbetorIds as Velbetor plus three digits, then VelbetorCmm last when a device 4
        /// entry's location contains it; FindFilterMatch relies on this order. The previous choice
        /// is restored by its text, or the box falls back to All Id's when that text is gone.
        /// Example: with Velbetor004 chosen and a new file without id 4, the selection returns to
        /// position 0.
        /// </summary>
        private void GenerateIds()
        {
            string OldString = "";
            if (IdComboBox.SelectedIndex != -1)
            {
                OldString = IdComboBox.Items[IdComboBox.SelectedIndex].ToString();
            }
            m_nNumVelbetorIds = 0;
            bool bVelbetorCmmFound = false;
            m_Ids = null;
            m_Ids = CountVelbetorIds(ref m_nNumVelbetorIds, ref bVelbetorCmmFound);
            IdComboBox.Items.Clear();
            IdComboBox.Items.Add("All Id's");
            for (int i = 0; i < m_nNumVelbetorIds; i++)
            {
                IdComboBox.Items.Add("Velbetor" + m_Ids[i].ToString("D3"));
            }
            if (bVelbetorCmmFound == true)
            {
                IdComboBox.Items.Add("VelbetorCmm");
            }
            int nNewIndex = 0;
            for (int i = 0; i < IdComboBox.Items.Count; i++)
            {
                if (OldString == IdComboBox.Items[i].ToString())
                {
                    nNewIndex = i;
                }
            }
            // Setting the position raises OnIdFilterChanged whenever it differs from the current
            // one, which updates the filter and rebuilds the rows.
            IdComboBox.SelectedIndex = nNewIndex;
        }
        /// <summary>
        /// Loads a master file through the dialog and rebuilds ids and rows, without touching Diff
        /// By.
        /// </summary>
        private void OnOpenConfigFile(object sender, EventArgs e)
        {
            if (SpecifyAndLoadFile(true))
            {
                SetMasterEntries(m_nNumMasterEntries, m_MasterEntries, MasterFileTextBox.Text);
                GenerateIds();
                RefreshData();
            }
        }
        /// <summary>
        /// Comparison-side twin of OnOpenConfigFile.
        /// </summary>
        private void OnOpenComparisonFile(object sender, EventArgs e)
        {
            if (SpecifyAndLoadFile(false))
            {
                SetComparisonEntries(m_nNumComparisonEntries, m_ComparisonEntries, ComparisonFileTextBox.Text);
                GenerateIds();
                RefreshData();
            }
        }
        /// <summary>
        /// Asks for a file and loads it into the chosen side. Returns false on cancel or on a
        /// failed load. The dialog opens in the folder of the last loaded file, or on first use in
        /// the Velbetor folder under the common application data folder.
        /// </summary>
        public bool SpecifyAndLoadFile(bool bMaster)
        {
            OpenFileDialog FileDialog = new OpenFileDialog();

            if (LastDirectory == "")
            {
                FileDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
                FileDialog.InitialDirectory += @"\Velbetor\";
            }
            else
            {
                FileDialog.InitialDirectory = LastDirectory;
            }
            FileDialog.Filter = "xml files (*.xml)|*.xml|All files (*.*)|*.*";
            FileDialog.FilterIndex = 1;
            // RestoreDirectory puts the process's current directory back after the dialog closes.
            // The next dialog's folder comes from LastDirectory, which UpdateFile sets.
            FileDialog.RestoreDirectory = true;

            if (FileDialog.ShowDialog() == DialogResult.OK)
            {
                return (UpdateFile(FileDialog.FileName, bMaster));
            }
            return false;
        }
        /// <summary>
        /// Loads File into the chosen side. Only on success does it remember the file's folder for
        /// the next dialog and show the path. On failure the text box keeps its old path and false
        /// is returned.
        /// </summary>
        public bool UpdateFile(string File, bool bMaster)
        {
            if (LoadXmlBackup(File, bMaster) == false)
            {
                return (false);
            }

            System.IO.FileInfo FileInfo = new System.IO.FileInfo(File);
            LastDirectory = FileInfo.DirectoryName;

            if (bMaster)
            {
                MasterFileTextBox.Text = File;
            }
            else
            {
                ComparisonFileTextBox.Text = File;
            }

            return true;
        }
        /// <summary>
        /// Opens the file through a schema-validating reader. XmlResolver is null on both readers,
        /// so references to external documents are not resolved. Each string from ReadOuterXml goes
        /// to LoadDataFromBackupXML, which ignores empty strings; a string holding ArchiveEntries
        /// sections replaces the chosen side's entries. Any exception from opening or reading shows
        /// a message and returns false.
        /// </summary>
        private bool LoadXmlBackup(string FileName, bool bMaster)
        {
            try
            {
                System.IO.StreamReader sr = new System.IO.StreamReader(FileName);
                System.Xml.XmlTextReader tr = new System.Xml.XmlTextReader(sr);
                tr.XmlResolver = null;
                System.Xml.XmlValidatingReader vr = new System.Xml.XmlValidatingReader(tr);
                vr.XmlResolver = null;
                vr.ValidationType = ValidationType.Schema;
                // With a handler attached, validation problems go to valHandler instead of raising
                // an exception, so reading continues past them.
                vr.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler(valHandler);

                //start at root element
                tr.MoveToContent();

                while (vr.Read())
                {
                    // ReadOuterXml returns the current node with all its children as one string
                    // and moves the reader past it.
                    string Content = tr.ReadOuterXml();
                    LoadDataFromBackupXML(Content, bMaster);
                }

                vr.Close();
                tr.Close();
                sr.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error in Load Xml");
                return false;
            }
            return true;
        }
        /// <summary>
        /// Shows a validation message only when the sender's full type name equals the literal
        /// below. Otherwise the problem is dropped and reading goes on.
        /// </summary>
        static void valHandler(Object sender, System.Xml.Schema.ValidationEventArgs e)
        {
            if (sender.GetType().ToString() == "DeavConfigViewerForm")
            {
                MessageBox.Show((ViewCompareForm)sender, "XML file Validation failed: " + e.Message);
            }
        }
        /// <summary>
        /// Parses the backup by plain string search, not as XML. Each
        /// &lt;ArchiveEntries&gt;...&lt;/ArchiveEntries&gt; section becomes one entry. RegKey,
        /// RegLocation, KeyType, VelbetorId and Index must be present in every section. A missing one
        /// makes Substring, Int32.Parse or the Contains calls below throw, and the catch abandons
        /// the rest of the file. RegDataType and Value are optional and stay 0 or null. Values are
        /// the raw text between the tags, so XML escapes are not decoded.
        /// </summary>
        private bool LoadDataFromBackupXML(string XmlString, bool bMaster)
        {
            if (XmlString.Equals("")) return false;

            int nStart;
            int nSectionStart = -1;
            int nSectionEnd = -1;
            int nIndex;
            string[] SelectedVelbetorIds = null;
            int nSelectedVelbetorIdIndex = 0;
            int nNumFound;
            try
            {
                //Skip over header section because of Path entry
                nStart = nSectionEnd + 1;
                nStart = 0;
                // Everything before the first section is skipped. nSectionEnd is the whole string
                // length, so each later search runs to the end of the string.
                nSectionStart = XmlString.IndexOf("<ArchiveEntries>", nStart, (XmlString.Length - nStart));
                nSectionEnd = XmlString.Length;
                if (nSectionStart != -1 && nSectionEnd != -1)
                {
                    //Count number of ArchiveEntries
                    nNumFound = 0;
                    // Counts closing tags to size the entry array. nTemp++ moves the search one
                    // character past each found tag so the same tag is not found again; two
                    // sections give 2.
                    int nTemp = nSectionStart;
                    while (nTemp != -1)
                    {
                        nTemp = XmlString.IndexOf("</ArchiveEntries>", nTemp, (nSectionEnd - nTemp));
                        if (nTemp != -1)
                        {
                            nTemp++;
                            nNumFound++;
                        }
                    }
                    if (nNumFound > 0)
                    {
                        if (bMaster)
                        {
                            // The chosen side is replaced with fresh entries and its count reset,
                            // so entries from an earlier load are not kept. The count then rises
                            // as each section is stored.
                            m_MasterEntries = new BackupEntryClass[nNumFound];
                            for (int i = 0; i < nNumFound; i++)
                            {
                                m_MasterEntries[i] = new BackupEntryClass();
                            }
                            m_nNumMasterEntries = 0;
                        }
                        else
                        {
                            m_ComparisonEntries = new BackupEntryClass[nNumFound];
                            for (int i = 0; i < nNumFound; i++)
                            {
                                m_ComparisonEntries[i] = new BackupEntryClass();
                            }
                            m_nNumComparisonEntries = 0;
                        }

                        int nSectionStart1 = 0;
                        int nSectionStart2 = nSectionStart;
                        if (nSectionStart2 != -1)
                        {
                            while (nSectionStart2 != -1)
                            {
                                // Finds the next section from the current position. Its closing
                                // tag bounds every field search, so each field is taken from this
                                // section only. Example: a section opening at 100 and closing at
                                // 400 limits all searches to start positions 100 to 399.
                                nSectionStart2 = XmlString.IndexOf("<ArchiveEntries>", nSectionStart2, (nSectionEnd - nSectionStart2));
                                if (nSectionStart2 != -1)
                                {
                                    nSectionStart1 = XmlString.IndexOf("</ArchiveEntries>", nSectionStart2, (nSectionEnd - nSectionStart2));
                                    if (nSectionStart2 != -1 && nSectionStart1 != -1)
                                    {
                                        string RegKey = null;
                                        string RegLocation = null;
                                        string Value = null;
                                        int nKeyType = 0;
                                        int nRegDataType = 0;
                                        int nVelbetorId = 0;
                                        int nIdNumber = -1;

                                        //Find key location
                                        nIndex = XmlString.IndexOf("<RegKey>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        int nEnd = XmlString.IndexOf("</RegKey>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        // 8 is the length of "<RegKey>". Example: in
                                        // "<RegKey>Gain</RegKey>" starting at position 0 the
                                        // closing tag is at 12, which gives Substring(8, 4) =
                                        // "Gain". The other fields use their own tag lengths: 13,
                                        // 9, 13, 12, 7 and 7.
                                        RegKey = XmlString.Substring(nIndex + 8, ((nEnd - nIndex) - 8));

                                        int nTempIndex = XmlString.IndexOf("<RegLocation>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        int nTempEnd = XmlString.IndexOf("</RegLocation>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        if (nTempIndex != -1 && nTempEnd != -1)
                                        {
                                            RegLocation = XmlString.Substring(nTempIndex + 13, ((nTempEnd - nTempIndex) - 13));
                                        }

                                        nTempIndex = XmlString.IndexOf("<KeyType>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nTempEnd = XmlString.IndexOf("</KeyType>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nKeyType = Int32.Parse(XmlString.Substring(nTempIndex + 9, ((nTempEnd - nTempIndex) - 9)));

                                        nTempIndex = XmlString.IndexOf("<RegDataType>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nTempEnd = XmlString.IndexOf("</RegDataType>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        if (nTempIndex != -1 && nTempEnd != -1)
                                        {
                                            nRegDataType = Int32.Parse(XmlString.Substring(nTempIndex + 13, ((nTempEnd - nTempIndex) - 13)));
                                        }

                                        nTempIndex = XmlString.IndexOf("<VelbetorId>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nTempEnd = XmlString.IndexOf("</VelbetorId>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nVelbetorId = Int32.Parse(XmlString.Substring(nTempIndex + 12, ((nTempEnd - nTempIndex) - 12)));
                                        
                                        //Load List of Velbetor Ids
                                        bool bMatchFound = false;
                                        // Keeps a growing list of the distinct ids met in this
                                        // string; locations under VelbetorCmm are listed under
                                        // that name instead of their id. The first section always
                                        // adds an item, since the loop does not run while the list
                                        // is empty. Each addition copies the list into an array
                                        // one slot longer.
                                        for (int i = 0; i < nSelectedVelbetorIdIndex; i++)
                                        {
                                            if (SelectedVelbetorIds != null)
                                            {
                                                if (RegLocation.Contains("VelbetorCmm"))
                                                {
                                                    if (SelectedVelbetorIds[i] == "VelbetorCmm")
                                                    {
                                                        bMatchFound = true;
                                                    }
                                                }
                                                else if (SelectedVelbetorIds[i] == nVelbetorId.ToString(m_InvariantCultureInfo))
                                                {
                                                    bMatchFound = true;
                                                }
                                            }
                                        }
                                        if (bMatchFound == false)
                                        {
                                            string[] Temp = SelectedVelbetorIds;
                                            nSelectedVelbetorIdIndex++;
                                            SelectedVelbetorIds = new string[nSelectedVelbetorIdIndex];

                                            //Copy old ids
                                            if (Temp != null)
                                            {
                                                for (int i = 0; i < nSelectedVelbetorIdIndex - 1; i++)
                                                {
                                                    SelectedVelbetorIds[i] = Temp[i];
                                                }
                                            }
                                            //Add new id
                                            if (RegLocation.Contains("VelbetorCmm"))
                                            {
                                                SelectedVelbetorIds[nSelectedVelbetorIdIndex-1] = "VelbetorCmm";
                                            }
                                            else
                                            {
                                                SelectedVelbetorIds[nSelectedVelbetorIdIndex-1] = nVelbetorId.ToString(m_InvariantCultureInfo);
                                            }
                                        }
                                        
                                        //Load Remaining Data
                                        nTempIndex = XmlString.IndexOf("<Index>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nTempEnd = XmlString.IndexOf("</Index>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nIdNumber = Int32.Parse(XmlString.Substring(nTempIndex + 7, ((nTempEnd - nTempIndex) - 7)));

                                        nTempIndex = XmlString.IndexOf("<Value>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        nTempEnd = XmlString.IndexOf("</Value>", nSectionStart2, (nSectionStart1 - nSectionStart2));
                                        if (nTempIndex != -1 && nTempEnd != -1)
                                        {
                                            Value = XmlString.Substring(nTempIndex + 7, ((nTempEnd - nTempIndex) - 7));
                                        }

                                        // Stores the parsed fields in the next slot of the chosen
                                        // side and advances that side's count.
                                        if (bMaster)
                                        {
                                            m_MasterEntries[m_nNumMasterEntries].m_nVelbetorId = nVelbetorId;
                                            m_MasterEntries[m_nNumMasterEntries].m_nIndex = nIdNumber;
                                            m_MasterEntries[m_nNumMasterEntries].m_nKeyType = nKeyType;
                                            m_MasterEntries[m_nNumMasterEntries].m_nRegDataType = nRegDataType;
                                            m_MasterEntries[m_nNumMasterEntries].m_RegKey = RegKey;
                                            m_MasterEntries[m_nNumMasterEntries].m_RegLocation = RegLocation;
                                            m_MasterEntries[m_nNumMasterEntries].m_Value = Value;
                                            m_nNumMasterEntries++;
                                        }
                                        else
                                        {
                                            m_ComparisonEntries[m_nNumComparisonEntries].m_nVelbetorId = nVelbetorId;
                                            m_ComparisonEntries[m_nNumComparisonEntries].m_nIndex = nIdNumber;
                                            m_ComparisonEntries[m_nNumComparisonEntries].m_nKeyType = nKeyType;
                                            m_ComparisonEntries[m_nNumComparisonEntries].m_nRegDataType = nRegDataType;
                                            m_ComparisonEntries[m_nNumComparisonEntries].m_RegKey = RegKey;
                                            m_ComparisonEntries[m_nNumComparisonEntries].m_RegLocation = RegLocation;
                                            m_ComparisonEntries[m_nNumComparisonEntries].m_Value = Value;
                                            m_nNumComparisonEntries++;
                                        }
                                    }
                                }
                                // Moving one character past the current opening tag makes the next
                                // search find the following section. The loop ends when no opening
                                // tag remains.
                                if (nSectionStart2 != -1)
                                {
                                    nSectionStart2++;
                                }
                            }
                        }
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Error Parsing Xml Data");
            }
            return false;
        }
        /// <summary>
        /// Reloads the files named in the text boxes, picking up their current contents without
        /// browsing again. Ids and rows are rebuilt only when at least one side has a path.
        /// GenerateIds keeps the Id selection when its text still exists.
        /// </summary>
        private void OnReScan(object sender, EventArgs e)
        {
            bool bFound = false;
            if (MasterFileTextBox.Text != null && MasterFileTextBox.Text != "")
            {
                UpdateFile(MasterFileTextBox.Text, true);
                SetMasterEntries(m_nNumMasterEntries, m_MasterEntries, MasterFileTextBox.Text);
                bFound = true;
            }
            if (ComparisonFileTextBox.Text != null && ComparisonFileTextBox.Text != "")
            {
                UpdateFile(ComparisonFileTextBox.Text, false);
                SetComparisonEntries(m_nNumComparisonEntries, m_ComparisonEntries, ComparisonFileTextBox.Text);
                bFound = true;
            }
            if (bFound == true)
            {
                GenerateIds();
                RefreshData();
            }
        }

        /// <summary>
        /// Caps the width at m_StartWidth and leaves the height alone. Example: a form 1200 wide
        /// after loading, dragged to 1300, snaps back to 1200.
        /// </summary>
        private void OnFormResize(object sender, EventArgs e)
        {
            Control TempForm = (Control)sender;
            Size TempSize = TempForm.Size;
            if (TempSize.Width > m_StartWidth)
            {
                TempForm.Size = new Size(m_StartWidth, TempForm.Size.Height);
            }
        }

        /// <summary>
        /// Stores the new Diff By position and rebuilds the rows unless m_bSuppressRedraw asked to
        /// skip this one change. The flag is cleared either way.
        /// </summary>
        private void OnDiffByChanged(object sender, EventArgs e)
        {
            m_nDiffByIndex = DiffByComboBox.SelectedIndex;
            if (m_bSuppressRedraw == false)
            {
                RefreshData();
            }
            m_bSuppressRedraw = false;
        }
#endregion
    }
}
