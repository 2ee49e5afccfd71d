using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Linq;
using System.Windows.Forms;
namespace x12TestsApp
{
	public class ucLifeCycle : System.Windows.Forms.UserControl, Quasi97.iQSTUserControl
	{
		private const string ErrModID = "ucLifeStress";
		public clsLifeCycle OwnerTest;
		private Quasi97.clsGridCopyPaste EnhGrid;
		private bool RefreshNodeInprogress;
		public const float ChartNullY = 1e+07f;
		private float[] XVals;
		private float[] YVals;
		private bool NumberOfSubsetsChanged;
		public short CurIDX;
		private System.Data.OleDb.OleDbConnection DataPTR;
		protected bool NumberOfPointsChanged;
		protected bool grfDataRefreshed;
		private bool DisplayResults_RecursiveFlag;
		private const int PEP_faXDATA = 2135;
		private const int PEP_faYDATA = 2140;

		public ucLifeCycle()
		{
			InitializeComponent();
			modMain.DoubleBufferedDGV(grdInfo, true);
			modMain.DoubleBufferedDGV(grdResults, true);
			modMain.DoubleBufferedDGV(grdStats, true);
			modMain.DoubleBufferedDGV(grdGrades, true);
			modMain.DoubleBufferedDGV(grdResultParams, true);
			grdGrades.AutoGenerateColumns = false;
			grdStats.AutoGenerateColumns = false;
			grdResultParams.AutoGenerateColumns = false;
			grdGrades.AutoGenerateColumns = false;
			tdbTests.AutoGenerateColumns = false;
		}

		private void OwnerTest_NodeUpdated(object sender, clsLifeCycle.NodeUpdatedEventParams ep)
		{
			if (InvokeRequired)
			{
				Invoke(new dNodeUpdated(OwnerTest_NodeUpdated), new object[] { sender, ep });
				return;
			}
			tv.SuspendLayout();
			var nd = modMain.Lookup(tv, ep.uID);
			nd.Text = ep.newLabel;
			if (ep.nodeActive) {
				nd.BackColor = System.Drawing.SystemColors.Highlight;
			}
			else if (!ep.nodeActive) {
				nd.BackColor = tv.BackColor;
			}
			nd.EnsureVisible();
			var ndrp = Convert.ToInt16(OwnerTest.NodeAr.FindIndex(x => x.UniqueID == ep.uID));
			if (clsLifeCycle.NodeArE.xdbChildren(OwnerTest.NodeAr, ndrp) > 0) {
				var rp = clsLifeCycle.NodeArE.xdbFirstChild(OwnerTest.NodeAr, ndrp);
				while ((rp >= 0)) {
					clsLifeCycle.NodeArE thisChild = OwnerTest.NodeAr[rp];
					thisChild.CurrentIDX = 0;
					thisChild.CurrentVal = "";
					modMain.Lookup(tv, thisChild.UniqueID).Text = OwnerTest.GenerateLabel(thisChild, true);
					rp = Convert.ToInt16(clsLifeCycle.NodeArE.xdbNext(OwnerTest.NodeAr, ref rp));
				}
			}
			tv.ResumeLayout();
		}
		private void OwnerTest_HeadChanged(object sender, EventArgs e)
		{
			if (InvokeRequired)
			{
				Invoke(new dHeadChanged(OwnerTest_HeadChanged), new object[] { sender, e });
				return;
			}
			_lblHeadNum_0.Text = modMain.qst.OptionsParameters.hdSelect[modMain.qst.QuasiParameters.CurrentHead, (short)Quasi97.Options.HDSelEnum.HDLabelNew].ToString();
			_lblHeadNum_1.Text = modMain.qst.SystemParameters.PartID;
		}

		private void RefreshNodeControls(string Content = "")
		{
			short rp = 0;
			if (RefreshNodeInprogress)
				return;
			try {
				RefreshNodeInprogress = true;
				if ((Content == "") && (!(tv.SelectedNode == null))) {
					Content = tv.SelectedNode.Name;
				}
				if (!(Content == "")) {
					clsLifeCycle.NodeArE tmpNode = OwnerTest.NodeAr.Find(a => a.UniqueID == Content);

					if (!(tmpNode == null)) {
						cmbOption.SelectedIndex = (int)tmpNode.LoopOption;
						if (tmpNode.lTestID == "") {
							cmbModule.SelectedIndex = 0;
						}
						else {
							for (rp = 0; rp <= Convert.ToInt16(cmbModule.Items.Count - 1); rp += 1) {
								if ((StressRef[rp].TestID == tmpNode.lTestID) & (StressRef[rp].testSetup == tmpNode.TestSetup)) {
									cmbModule.SelectedIndex = rp;
									break;
								}
							}
						}
						cmbParameter.Text = tmpNode.Loopparameter;
						txtValue.Text = tmpNode.LoopValue;
						txtComment.Text = tmpNode.LoopComment;
						chkEnabled.Checked = tmpNode.Enabled;
					}
				}
				cmbModule.Enabled = cmbOption.SelectedIndex > 0;
				cmbParameter.Enabled = cmbOption.SelectedIndex > 0;
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("RefreshNodeControls", ex, ErrModID);
			}
			finally {
				RefreshNodeInprogress = false;
			}

        }

        private void chkEnabled_checkedchanged(System.Object eventSender, System.EventArgs eventArgs)
        {
            UpdateItem();
        }

        private void cmbModule_SelectedIndexChanged(System.Object eventSender, System.EventArgs eventArgs)
        {
            cmbParameter.Items.Clear();
            cmbParameter.Items.Add("");
            try
            {
                if (StressRef[cmbModule.SelectedIndex].TestID == "")
                {
                    cmbParameter.Items.Add("CoolDownTime");
                }
            }
            catch (Exception ex)
            {
            }

            Quasi97.TestShell tmpTest = modMain.qst.QuasiParameters.TestObj(ref StressRef[cmbModule.SelectedIndex].TestID, ref StressRef[cmbModule.SelectedIndex].testSetup);
            try
            {
                if (tmpTest is null)
                    return;

                var testPtr = (Quasi97.clsQSTTestNET)tmpTest.TestPtr;

                for (short i = 0, loopTo = Convert.ToInt16(testPtr.colParameters.Count - 1); i <= loopTo; i += 1)
                {
                    if (testPtr.colParameters[i].Sweep)
                    {
                        cmbParameter.Items.Add(testPtr.colParameters[i].Parameter);
                    }
                }
            }

            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmbModule_Click", ex, ErrModID);
            }

            finally
            {
                UpdateItem();
            }

        }

        private void cmbOption_SelectedIndexChanged(System.Object eventSender, System.EventArgs eventArgs)
        {
            if ((cmbOption.SelectedIndex == 1) || (cmbOption.SelectedIndex == 2))
            {
                lblLoopValue.Text = "Value";
            }
            else if (cmbOption.SelectedIndex == 0)
            {
                lblLoopValue.Text = "Iterations";
            }
            else if (cmbOption.SelectedIndex == 3)
            {
                lblLoopValue.Text = "From; To; Inc;";
            }
            else if (cmbOption.SelectedIndex == 4)
            {
                lblLoopValue.Text = "A; B; C; D; ...";
            }
            UpdateItem();
            RefreshNodeControls("");

        }

        private void cmbParameter_SelectedIndexChanged(System.Object eventSender, System.EventArgs eventArgs)
        {
            UpdateItem();
        }

        private void cmdDown_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            clsLifeCycle.NodeArE newNode = null;
            string lpNextKey = "";
            short lpIDX = 0;
            System.Windows.Forms.TreeNode TNptr = null;
            System.Windows.Forms.TreeNode TNNextPtr = null;
            try
            {
                string slName = tv.SelectedNode.Name;
                newNode = OwnerTest.NodeAr.Find(a => a.UniqueID == slName);
                if (newNode is null)
                    return;

                // move this node DOWN, while moving the node after this one up
                if (tv.SelectedNode.NextNode is not null)
                {
                    lpNextKey = newNode.UniqueID;
                    string NextName = tv.SelectedNode.NextNode.Name;
                    clsLifeCycle.NodeArE NextNode = OwnerTest.NodeAr.Find(a => a.UniqueID == NextName);
                    lpIDX = Convert.ToInt16(NextNode.SortIndex);
                    NextNode.SortIndex = newNode.SortIndex;
                    newNode.SortIndex = lpIDX;

                    // move teh nodes
                    TNptr = modMain.Lookup(tv, lpNextKey);
                    TreeNodeCollection tn;
                    if (modMain.Lookup(tv, NextNode.UniqueID).Parent == null)
                    {
                        tn = tv.Nodes;
                    }
                    else
                    {
                        tn = modMain.Lookup(tv, NextNode.UniqueID).Parent.Nodes;
                    }

                    TNNextPtr = tn.Insert(modMain.Lookup(tv, NextNode.UniqueID).Index + 1, "_" + TNptr.Name, TNptr.Text, TNptr.ImageIndex, TNptr.SelectedImageIndex);
                    modMain.ShowNodeEnabled(TNNextPtr, newNode.Enabled);
                    System.Windows.Forms.TreeView argtvC = tv;
                    CopyAllChildNodes(ref argtvC, lpNextKey, TNNextPtr.Name);
                    modMain.RemoveNode(tv, lpNextKey);
                    modMain.Lookup(tv, "_" + lpNextKey).Name = lpNextKey;
                    tv.SelectedNode = TNNextPtr;
                    RefreshNodeControls(TNNextPtr.Name);
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdDown_Click", ex, ErrModID);
            }
        }

        private void cmdLeft_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            clsLifeCycle.NodeArE LP = null;

            clsLifeCycle.NodeArE parentNode = null;

            string thisNodeKey = "";
            System.Windows.Forms.TreeNode thisNode = null;
            System.Windows.Forms.TreeNode newNodePtr = null;
            try
            {
                string selName = tv.SelectedNode.Name;
                LP = OwnerTest.NodeAr.Find(a => a.UniqueID == selName);
                thisNodeKey = LP.UniqueID;

                if (tv.SelectedNode.Parent is not null)
                {
                    string parName = tv.SelectedNode.Parent.Name;
                    parentNode = OwnerTest.NodeAr.Find(a => a.UniqueID == parName);

                    // grab these, move this node Left, which may not be
                    thisNode = modMain.Lookup(tv, thisNodeKey);
                    TreeNodeCollection tn;
                    if (modMain.Lookup(tv, parentNode.UniqueID).Parent == null)
                    {
                        tn = tv.Nodes;
                    }
                    else
                    {
                        tn = modMain.Lookup(tv, parentNode.UniqueID).Parent.Nodes;
                    }

                    newNodePtr = tn.Insert(modMain.Lookup(tv, parentNode.UniqueID).Index + 1, "_" + thisNode.Name, thisNode.Text, thisNode.ImageIndex, thisNode.SelectedImageIndex);
                    modMain.ShowNodeEnabled(newNodePtr, LP.Enabled);
                    System.Windows.Forms.TreeView argtvC = tv;
                    CopyAllChildNodes(ref argtvC, thisNode.Name, newNodePtr.Name);
                    modMain.RemoveNode(tv, thisNodeKey);
                    newNodePtr.Name = thisNodeKey;
                    newNodePtr.EnsureVisible();
                    tv.SelectedNode = newNodePtr;
                    RefreshNodeControls(newNodePtr.Name);

                    if (LP.ParentUID != "")
                    {
                        parentNode = OwnerTest.NodeAr.Find(a => a.UniqueID == LP.ParentUID);
                        LP.ParentUID = parentNode.ParentUID;
                    }
                    else
                    {
                        LP.ParentUID = "";
                    }

                    UpdateSortIndex(tv.Nodes);
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdLeft_click", ex, ErrModID);
            }
        }

        private void UpdateSortIndex(System.Windows.Forms.TreeNodeCollection Nodes)
        {
            short i = 0;

            clsLifeCycle.NodeArE nod;

            if (Nodes.Count == 0)
                return;

            for (i = 0; i <= Nodes.Count - 1; i += 1)
            {
                System.Windows.Forms.TreeNode tmpN = Nodes[i];
                string nm = tmpN.Name;
                nod = OwnerTest.NodeAr.Find(a => a.UniqueID == nm);

                if ((nod is not null))
                {
                    nod.SortIndex = i;
                }

                if (tmpN.Nodes.Count > 0)
                {
                    UpdateSortIndex(tmpN.Nodes);
                }
            }
        }

        private void cmdRight_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            clsLifeCycle.NodeArE tmpNode = null;

            string lpkey = "";
            System.Windows.Forms.TreeNode lpprev = null;
            System.Windows.Forms.TreeNode newNodePtr = null;

            try
            {
                lpkey = tv.SelectedNode.Name;
                tmpNode = OwnerTest.NodeAr.Find(a => a.UniqueID == lpkey);

                lpprev = tv.SelectedNode.PrevNode;
                while ((lpprev is not null))
                {
                    string PrevNodeName = lpprev.Name;
                    if (OwnerTest.NodeAr.Find(a => a.UniqueID == PrevNodeName).LoopOption != clsLifeCycle.LoopOptions.lRun)
                    {
                        if ((lpprev.GetNodeCount(false) > 0))
                        {
                            lpprev = lpprev.FirstNode;
                            while ((lpprev.NextNode is not null))
                            {
                                lpprev = lpprev.NextNode;
                            }

                            TreeNodeCollection tn;
                            if (modMain.Lookup(tv, lpprev.Name).Parent == null)
                            {
                                tn = tv.Nodes;
                            }
                            else
                            {
                                tn = modMain.Lookup(tv, lpprev.Name).Parent.Nodes;
                            }

                            System.Windows.Forms.TreeNode TNptr = modMain.Lookup(tv, lpkey);
                            newNodePtr = tn.Insert(modMain.Lookup(tv, lpprev.Name).Index + 1, "_" + lpkey, TNptr.Text, TNptr.ImageIndex, TNptr.SelectedImageIndex);
                            tmpNode.ParentUID = newNodePtr.Parent.Name;
                        }
                        else
                        {
                            System.Windows.Forms.TreeNode TNptr = modMain.Lookup(tv, lpkey);
                            newNodePtr = modMain.Lookup(tv, lpprev.Name).Nodes.Add("_" + lpkey, TNptr.Text, TNptr.ImageIndex, TNptr.SelectedImageIndex);
                            tmpNode.ParentUID = newNodePtr.Parent.Name;
                        }

                        modMain.ShowNodeEnabled(newNodePtr, tmpNode.Enabled);
                        System.Windows.Forms.TreeView argtvC = tv;
                        CopyAllChildNodes(ref argtvC, lpkey, newNodePtr.Name);
                        modMain.RemoveNode(tv, lpkey);
                        newNodePtr.Name = lpkey;
                        newNodePtr.EnsureVisible();
                        tv.SelectedNode = newNodePtr;
                        RefreshNodeControls(newNodePtr.Name);

                        UpdateSortIndex(tv.Nodes);
                        lpprev = null;
                    }
                    else
                    {
                        lpprev = lpprev.PrevNode;
                    }
                }

            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdRight_click", ex, ErrModID);
            }
        }

        private void cmdUp_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            clsLifeCycle.NodeArE newNode = null;
            clsLifeCycle.NodeArE prevNode = null;
            string lpkey = "";
            short lpIDX = 0;
            System.Windows.Forms.TreeNode TNptr = null;
            try
            {
                lpkey = tv.SelectedNode.Name;
                newNode = OwnerTest.NodeAr.Find(a => a.UniqueID == lpkey);

                // move this node UP, while moving the node above it down

                if (tv.SelectedNode.PrevNode is not null)
                {
                    string prevNodeName = tv.SelectedNode.PrevNode.Name;
                    prevNode = OwnerTest.NodeAr.Find(a => a.UniqueID == prevNodeName);
                    lpIDX = Convert.ToInt16(prevNode.SortIndex);
                    prevNode.SortIndex = newNode.SortIndex;
                    newNode.SortIndex = lpIDX;
                    // move teh nodes
                    TNptr = modMain.Lookup(tv, lpkey);
                    TreeNodeCollection tn;
                    if (modMain.Lookup(tv, prevNode.UniqueID).Parent == null)
                    {
                        tn = tv.Nodes;
                    }
                    else
                    {
                        tn = modMain.Lookup(tv, prevNode.UniqueID).Parent.Nodes;
                    }

                    TNptr = tn.Insert(modMain.Lookup(tv, prevNode.UniqueID).Index, "_" + TNptr.Name, TNptr.Text, TNptr.ImageIndex, TNptr.SelectedImageIndex);
                    modMain.ShowNodeEnabled(TNptr, newNode.Enabled);
                    System.Windows.Forms.TreeView argtvC1 = tv;
                    CopyAllChildNodes(ref argtvC1, lpkey, TNptr.Name);
                    modMain.RemoveNode(tv, lpkey);
                    modMain.Lookup(tv, "_" + lpkey).Name = lpkey;
                    tv.SelectedNode = TNptr;
                    RefreshNodeControls(TNptr.Name);
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdUp_Click", ex, ErrModID);
            }
        }

        private void UpdateItem()
        {
            clsLifeCycle.NodeArE tmpNode = null;
            string lpkey = "";
            System.Windows.Forms.TreeNode TNptr = null;
            System.Windows.Forms.TreeNode TNNextPtr = null;
            try
            {
                if (tv.SelectedNode is null || RefreshNodeInprogress)
                    return;

                lpkey = tv.SelectedNode.Name;
                tmpNode = OwnerTest.NodeAr.Find(a => a.UniqueID == lpkey);

                tmpNode.LoopComment = txtComment.Text;
                tmpNode.LoopOption = (clsLifeCycle.LoopOptions)(cmbOption.SelectedIndex);
                tmpNode.Loopparameter = cmbParameter.Text;
                tmpNode.LoopValue = txtValue.Text;
                tmpNode.lTestID = StressRef[cmbModule.SelectedIndex].TestID;
                tmpNode.TestSetup = StressRef[cmbModule.SelectedIndex].testSetup;
                tmpNode.Enabled = chkEnabled.Checked;

                TNptr = modMain.Lookup(tv, lpkey);
                var tn = TNptr.Parent is null ? tv.Nodes : TNptr.Parent.Nodes;

                short idx = Convert.ToInt16(modMain.Lookup(tv, TNptr.Name).Index);

                if ((tmpNode.LoopOption == clsLifeCycle.LoopOptions.lRun) && (tmpNode.lTestID == ""))
                {
                    TNNextPtr = tn.Insert(idx, "_" + lpkey, OwnerTest.GenerateLabel(tmpNode, false), 5, 5);
                }
                else
                {
                    TNNextPtr = tn.Insert(idx, "_" + lpkey, OwnerTest.GenerateLabel(tmpNode, false), (int)tmpNode.LoopOption, (int)tmpNode.LoopOption);
                }

                modMain.ShowNodeEnabled(TNNextPtr, tmpNode.Enabled);
                System.Windows.Forms.TreeView argtvC = tv;
                CopyAllChildNodes(ref argtvC, TNptr.Name, TNNextPtr.Name);

                modMain.RemoveNode(tv, lpkey);
                TNNextPtr.Name = lpkey;
                tv.SelectedNode = TNNextPtr;
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdUp_Click", ex, ErrModID);
            }
        }

        private void tv_NodeClick(System.Object eventSender, System.Windows.Forms.TreeNodeMouseClickEventArgs eventArgs)
        {
            System.Windows.Forms.TreeNode e = eventArgs.Node;
            RefreshNodeControls(e.Name);
        }

        public System.Windows.Forms.ImageList imlIcons;

        private void cmdRemove_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            System.Windows.Forms.TreeNode TNptr = null;
            short lpIDX = 0;
            string lpNextKey = "";

            try
            {
                TNptr = tv.SelectedNode;
                if ((TNptr is not null))
                {
                    lpIDX = 0;
                    while (lpIDX <= OwnerTest.NodeAr.Count - 1)
                    {
                        if ((OwnerTest.NodeAr[lpIDX].UniqueID == TNptr.Name))
                        {
                            OwnerTest.NodeAr.RemoveAt(lpIDX);
                        }
                        else
                        {
                            if ((OwnerTest.NodeAr[lpIDX].ParentUID == TNptr.Name))
                            {
                                lpNextKey = OwnerTest.NodeAr[lpIDX].UniqueID;
                                if (TNptr.Parent is null)
                                {
                                    OwnerTest.NodeAr[lpIDX].ParentUID = "";
                                }
                                else
                                {
                                    OwnerTest.NodeAr[lpIDX].ParentUID = TNptr.Parent.Name;
                                }

                                TreeNodeCollection tn;
                                if (modMain.Lookup(tv, TNptr.Name).Parent == null)
                                {
                                    tn = tv.Nodes;
                                }
                                else
                                {
                                    tn = modMain.Lookup(tv, TNptr.Name).Parent.Nodes;
                                }

                                System.Windows.Forms.TreeNode TNNextPtr = modMain.Lookup(tv, lpNextKey);
                                var lpkey = tn.Insert(modMain.Lookup(tv, TNptr.Name).Index, "_" + lpNextKey, TNNextPtr.Text, TNNextPtr.ImageIndex, TNNextPtr.SelectedImageIndex);
                                lpkey.ForeColor = modMain.Lookup(tv, lpNextKey).ForeColor;
                                System.Windows.Forms.TreeView argtvC = tv;
                                CopyAllChildNodes(ref argtvC, lpNextKey, "_" + lpNextKey);
                                modMain.RemoveNode(tv, lpNextKey);
                                modMain.Lookup(tv, "_" + lpNextKey).Name = lpNextKey;
                            }

                            lpIDX += 1;
                        }
                    }

                    modMain.RemoveNode(tv, TNptr.Name);
                    RefreshNodeControls("");
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdRemove_Click", ex, ErrModID);
            }
        }

        private void cmdAdd_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            System.Windows.Forms.TreeNode lpkey = null;
            try
            {
                var tmpNode = new clsLifeCycle.NodeArE();
                OwnerTest.NodeAr.Add(tmpNode);
                tmpNode.LoopComment = txtComment.Text;
                tmpNode.LoopOption = (clsLifeCycle.LoopOptions)(cmbOption.SelectedIndex);
                tmpNode.Loopparameter = cmbParameter.Text;
                tmpNode.LoopValue = txtValue.Text;
                tmpNode.lTestID = StressRef[cmbModule.SelectedIndex].TestID;
                tmpNode.TestSetup = StressRef[cmbModule.SelectedIndex].testSetup;
                tmpNode.Enabled = chkEnabled.Checked;
                lpkey = tv.SelectedNode;
                if ((lpkey is not null))
                {
                    if (lpkey.Parent is not null)
                    {
                        tmpNode.ParentUID = lpkey.Parent.Name;
                    }
                    else
                    {
                        tmpNode.ParentUID = "";
                    }

                    tmpNode.UniqueID = OwnerTest.NextKey();
                    TreeNodeCollection tn;
                    if (modMain.Lookup(tv, lpkey.Name).Parent == null)
                    {
                        tn = tv.Nodes;
                    }
                    else
                    {
                        tn = modMain.Lookup(tv, lpkey.Name).Parent.Nodes;
                    }

                    if ((tmpNode.LoopOption == clsLifeCycle.LoopOptions.lRun) && (tmpNode.lTestID == ""))
                    {
                        lpkey = tn.Insert(modMain.Lookup(tv, lpkey.Name).Index + 1, tmpNode.UniqueID, OwnerTest.GenerateLabel(tmpNode, false), 5, 5);
                    }
                    else
                    {
                        lpkey = tn.Insert(modMain.Lookup(tv, lpkey.Name).Index + 1, tmpNode.UniqueID, OwnerTest.GenerateLabel(tmpNode, false), (int)(tmpNode.LoopOption), (int)(tmpNode.LoopOption));
                    }

                    modMain.ShowNodeEnabled(lpkey, tmpNode.Enabled);
                    tv.SelectedNode = lpkey;
                    RefreshNodeControls(lpkey.Name);
                }
                else
                {
                    tmpNode.ParentUID = "";
                    tmpNode.UniqueID = OwnerTest.NextKey();
                    if ((tmpNode.LoopOption == clsLifeCycle.LoopOptions.lRun) && (tmpNode.lTestID == ""))
                    {
                        lpkey = tv.Nodes.Add(tmpNode.UniqueID, OwnerTest.GenerateLabel(tmpNode, false), 5, 5);
                    }
                    else
                    {
                        lpkey = tv.Nodes.Add(tmpNode.UniqueID, OwnerTest.GenerateLabel(tmpNode, false), (int)(tmpNode.LoopOption), (int)(tmpNode.LoopOption));
                    }

                    tv.SelectedNode = lpkey;
                    modMain.ShowNodeEnabled(lpkey, tmpNode.Enabled);
                    RefreshNodeControls(lpkey.Name);
                }

                UpdateSortIndex(tv.Nodes);
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("cmdAdd_Click", ex, ErrModID);
            }
        }

        private Quasi97.CStopWatchMM LocTimerVal = new Quasi97.CStopWatchMM();
		public float LocalElapsedTime;
		private float mvarCurrentWaitTime;
		public float currentwaittimeS
		{
			get
			{
				return mvarCurrentWaitTime;
			}

			set
			{
				LocTimerVal.Reset();
				mvarCurrentWaitTime = value;
			}
		}

		public DateTime ApproximateCompletion;
		private void Timer1_Tick(System.Object eventSender, System.EventArgs eventArgs)
		{
			float ElTime = 0f;
			float WTime = 0f;
			try
			{
				if (mvarCurrentWaitTime == 0f)
				{
					lblNextTestIn.Text = "Unknown";
				}
				else
				{
					ElTime = LocalElapsedTime + LocTimerVal.ElapsedTimems() / 1000.0f;
					WTime = currentwaittimeS - LocTimerVal.ElapsedTimems() / 1000.0f;

					_lblElapsedTime_1.Text = (int)ElTime / 3600 + ":" + (short)(ElTime % 3600f) / 60 + ":" + (ElTime % 60).ToString("F0");
					lblNextTestIn.Text = (int)WTime / 3600 + ":" + (short)(WTime % 3600f) / 60 + ":" + (WTime % 60).ToString("F0");
				}
				ShowETA(DateTime.MinValue);
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("Timer1_Timer", ex, ErrModID);
			}
		}

		private void ShowETA(DateTime AppDate)
		{
			try
			{
				lblETA.Text = ApproximateCompletion.ToString("D") + " [" + ApproximateCompletion.ToString("T") + "]";
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("ShowETA", ex, ErrModID);
			}
		}

		private System.Drawing.Font boldFont;
		private void frmLifeStress_Load(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (OwnerTest == null)
				return;
			try
			{
				boldFont = new System.Drawing.Font(tv.Font, System.Drawing.FontStyle.Bold);
				// make TV double buffered
				var doubleBufferPropertyInfo = tv.GetType().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
				doubleBufferPropertyInfo.SetValue(tv, true, null);
				tv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
				ShowETA(DateTime.MinValue);
				OwnerTest.RestoreParameters();

				// load entire tree

				var nodes = tv.Nodes;
				OwnerTest.BuildTree(ref nodes, ref OwnerTest.NodeAr, "");
				OwnerTest_TestsUpdated(null, new System.EventArgs());
				cmbOption.SelectedIndex = 0;
				PlotInitialize();
				colStat.DataSource = Enum.GetValues(typeof(Quasi97.Result.ResultStats));
				// make and affix enhanced edit to grid
				EnhGrid = new Quasi97.clsGridCopyPaste(tdbTests);
				this.TestsArEBindingSource.DataSource = this.OwnerTest.TestsAr;
				grfdata.PeUserInterface.Allow.Customization = true;
				grfdata.PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert;
				grfdata.PeString.SubTitle = "";
				grfdata.PeColor.Text = System.Drawing.Color.Black;
				grfdata.PeConfigure.PrepareImages = true;
				grfdata.PeConfigure.AntiAliasGraphics = true;
				grfdata.PeConfigure.AntiAliasText = true;

			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("Form_Load", ex, ErrModID);
			}
		}
		internal System.Windows.Forms.ToolStripMenuItem mnuShowHideParams;
		public System.Windows.Forms.ContextMenuStrip contextMenuParams;
		internal System.Windows.Forms.ToolStripMenuItem ShowHideInfoToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem StatisticsToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem AVGToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem MaxToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem MinToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem RangeToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem StdToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem CODToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem COVToolStripMenuItem;
		internal System.Windows.Forms.ToolStripMenuItem CLOSEToolStripMenuItem;
		protected Gigasoft.ProEssentials.Pesgo grfdata;
		public void PlotInitialize()
		{
			short i = 0;
			short NumSubsets = 0;
			try
			{
				grfdata.PeConfigure.PrepareImages = true;
				grfdata.PeString.MainTitle = "HGA Lifecycle";
				grfdata.PeString.SubTitle = "";
				grfdata.PeString.XAxisLabel = "Time (s)";

				grfdata.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line;

				grfdata.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None;
				grfdata.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None;
				grfdata.PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log;
				grfdata.PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Log;
				grfdata.PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert;
				grfdata.PeGrid.Configure.AutoMinMaxPadding = 1;

				grfdata.PeUserInterface.Cursor.PromptTracking = true;
				grfdata.PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues;

				grfdata.PeData.SubsetByPoint = false;
				grfdata.PeData.NullDataValue = ChartNullY;
				grfdata.PeData.NullDataValueX = -1;

				grfdata.PeData.ScaleForXData = 0;
				grfdata.PeData.ScaleForYData = 0;

				grfdata.PeGrid.Option.MultiAxesSeparators = Gigasoft.ProEssentials.Enums.MultiAxesSeparators.Thick;

				NumSubsets = Convert.ToInt16(OwnerTest.TestsAr.Where(t => t.Plot).Count());
				grfdata.PeData.Subsets = NumSubsets;

				NumSubsets = 0;

				for (i = 0; i <= Convert.ToInt16(OwnerTest.TestsAr.Count - 1) && NumSubsets < 4; i += 1)
				{
					var ta = OwnerTest.TestsAr[i];
					if (ta.Plot)
					{
						grfdata.PeColor.SubsetColors[NumSubsets] = modMain.VividColors[NumSubsets];
						grfdata.PePlot.SubsetLineTypes[NumSubsets] = Gigasoft.ProEssentials.Enums.LineType.ThinSolid;
						grfdata.PeString.SubsetLabels[NumSubsets] = ta.Result;
						NumSubsets += 1;
					}
				}

				for (i = 0; i <= Convert.ToInt16(NumSubsets - 1); i += 1)
				{
					grfdata.PeGrid.MultiAxesSubsets[i] = 1;
					grfdata.PeGrid.MultiAxesProportions[i] = 1f / NumSubsets;
					grfdata.PeGrid.WorkingAxis = i;
					grfdata.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line;
					grfdata.PeString.YAxisLabel = grfdata.PeString.SubsetLabels[i];
					grfdata.PeGrid.Option.ShowYAxis = Gigasoft.ProEssentials.Enums.ShowAxis.All;
				}

				grfdata.PeGrid.WorkingAxis = 0;

				// Re-Initialize Image to make sure new configuration is configured.
				grfdata.PeFunction.ReinitializeResetImage();
				grfdata.Invalidate();

				NumberOfSubsetsChanged = false;
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("PlotInitialize", ex, ErrModID);
			}
		}

		public void ShowHeadUnderTest(short hd)
		{
			try
			{
				if (hd >= 0 & hd <= modMain.qst.OptionsParameters.hdSelect.Upperbound(1))
				{
					_lblHeadNum_0.Text = modMain.qst.OptionsParameters.hdSelect[hd, (short)Quasi97.Options.HDSelEnum.HDLabelNew].ToString();
					_lblHeadNum_1.Text = modMain.qst.SystemParameters.PartID;
				}
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("ShowHeadUnderTest", ex, ErrModID);
			}
		}
		public void EnableGeneralSetup(bool DoEnable)
		{
			try
			{
				tdbTests.ReadOnly = !DoEnable;
				cmdAdd.Enabled = DoEnable;
				cmdRemove.Enabled = DoEnable;
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("EnableGeneralSetup", ex, ErrModID);
			}
		}
		private void txtComment_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			UpdateItem();
		}

		private void txtStartingTime_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			float startVal;
			if (float.TryParse(txtStartingTime.Text, out startVal))
				OwnerTest.StartingTime = startVal;
			txtStartingTime.Text = OwnerTest.StartingTime.ToString();
		}

		private void txtValue_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			UpdateItem();
		}

        protected System.Windows.Forms.DataGridView grdStats;
        protected System.Windows.Forms.DataGridView grdResults;
        protected System.Windows.Forms.Button btnShowAll;
        protected System.Windows.Forms.DataGridView grdInfo;
        public void ClearResults(bool DoRefreshMenu = false)
        {
            SubsetRsltCrossRef.Clear();

            grfdata.PeData.Subsets = 1;
            grfdata.PeData.Points = 1;
            grfdata.PeData.X[0, -1] = 0f;
            grfdata.PeData.Y[0, -1] = 0f;

            if (DoRefreshMenu)
            {
                grfdata.PeFunction.ReinitializeResetImage();
                grfdata.Invalidate();
                grfDataRefreshed = false;

                DisplayInfo();
                DisplayResults();
            }

        }

        public void DisplayInfo()
        {

            grdInfo.CurrentCellChanged -= grdInfo_CurrentCellChanged;

            ClsTestResultBindingSource.DataSource = OwnerTest.colResults;
            ClsTestResultBindingSource.ResetBindings(false);

            grdInfo.CurrentCellChanged += grdInfo_CurrentCellChanged;

            grfdata.PeString.MainTitle = OwnerTest.TestIDandSetup;

        }

        protected virtual void btnShowAll_Click(System.Object sender, System.EventArgs e)
        {
            int i = 0;
            if (grdInfo.Rows.Count == 0)
                return;
            var reslist = new int[grdInfo.Rows.Count - 1 + 1];
            if (grdInfo.SelectedRows.Count > 0)
            {
                for (i = 0; i <= grdInfo.SelectedRows.Count - 1; i++)
                    reslist[i] = grdInfo.SelectedRows[i].Index;
                Array.Resize(ref reslist, i - 1 + 1);
            }
            else
            {
                for (i = 0; i <= grdInfo.Rows.Count - 1; i++)
                    reslist[i] = i;
            }

            try
            {
                ShowSubsets(reslist);
            }

            catch (Exception ex)
            {
                modMain.ExceptionHandler("btnShowAll", ex, ErrModID);
            }

        }

        private System.Data.DataTable rs;

        public void DisplayResults(int[] rsList = null)
        {
            int ResultsIDX = 0;
            if (DisplayResults_RecursiveFlag)
                return;

            DisplayResults_RecursiveFlag = true;
            if (rsList is null) rsList = new int[1];
            ResultsIDX = rsList[0];
            if (ResultsIDX < OwnerTest.colResults.Count)
            {
                var x = OwnerTest.colResults[ResultsIDX];

                grdInfo.CurrentCellChanged -= grdInfo_CurrentCellChanged;
                {
                    var argctl = BindingContext;
                    System.Windows.Forms.DataGridView[] argtbls = new System.Windows.Forms.DataGridView[] { grdStats, grdResults, grdResultParams };
                    Quasi97.clsQSTTestNET.ClearBindings(ref argctl, ref argtbls);
                }

                ChangedHead();

                grdInfo.CurrentCellChanged += grdInfo_CurrentCellChanged;

                if (grdStats.Columns.Count < x.Results.Columns.Count)
                {
                    //add in missing columns
                    for (int i = grdStats.Columns.Count; i < x.Results.Columns.Count; i++)
                    {
                        var col = x.Results.Columns[i].ColumnName;
                        grdStats.Columns.Add(new System.Windows.Forms.DataGridViewColumn(grdStats.Columns[1].CellTemplate) { HeaderText = col, DataPropertyName = col });
                    }
                }

                grdStats.DataSource = x.Results.DefaultView;

                grdResultParams.DataSource = new System.ComponentModel.BindingList<KeyValuePair<string, object>>(x.Parameters);

                TestGradeTypeBindingSource.DataSource = x.Grades;
                TestGradeTypeBindingSource.ResetBindings(false);

                grfdata.PeString.SubTitle = "ID=" + x.PartID + " Hd=" + x.Head + " DR=" + x.DataReference;
            }

            else
            {
                grdResults.DataSource = null;
                grdStats.DataSource = null;
                grdResultParams.DataSource = null;
                TestGradeTypeBindingSource.DataSource = null;
                grfdata.PeString.SubTitle = "-";
            }

            DisplayResults_RecursiveFlag = false;
        }

        protected virtual void ShowSubsets(int[] rslist)
        {
            int idx = 0;
            int subIDX = 0;
            int newPtr = 0;
            Quasi97.ResultNet TR = null;
            try
            {
                grfdata.PeData.RandomSubsetsToGraph[-1] = 0;
                for (idx = 0; idx <= rslist.Length - 1; idx++)
                {
                    TR = OwnerTest.colResults[rslist[idx]];
                    for (subIDX = 0; subIDX <= SubsetRsltCrossRef.Count - 1; subIDX++)
                    {
                        if (ReferenceEquals(SubsetRsltCrossRef[subIDX], TR))
                        {
                            grfdata.PeData.RandomSubsetsToGraph[newPtr] = subIDX;
                            newPtr += 1;
                        }
                    }
                }
                grfdata.PeFunction.ReinitializeResetImage();
                grfdata.Invalidate();
                grfDataRefreshed = false;
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("ShowSubsets", ex, ErrModID);
            }

        }
        public string OwnerTestKey { get; set; }

        public void AddSubset(int ColResultsCount, int colIDX, int DataPointNum = -1, int subsnum = -1)
        {
            float[] numRows = null;
            float[] responce = null;

            try
            {

                int IDX = OwnerTest.colResults.Count - ColResultsCount;

                if (IDX < 0)
                    return;

                if (IDX >= OwnerTest.colResults.Count)
                    return;

                Quasi97.ResultNet rslt = OwnerTest.colResults[IDX];
                numRows = rslt.GetDataColumn(0);
                responce = rslt.GetDataColumn(colIDX);


                // See if we already have this subset... if so, just change our index pointer
                if (subsnum < 0)
                {
                    subsnum = (short)(colIDX - 1);
                }

                int ptrIDX = -1;
                ptrIDX = SubsetRsltCrossRef.FindIndex(r => ReferenceEquals(r, rslt));
                if (ptrIDX < 0)
                {
                    if (SubsetRsltCrossRef.Count == 0)
                        ptrIDX = 0;
                    else
                        ptrIDX = grfdata.PeData.Subsets;
                    SubsetRsltCrossRef.Add(rslt);
                    grfdata.PeData.RandomSubsetsToGraph[-1] = 0;
                }

                // check to see if we need to add data points to ensure we match UP
                float nullY = Convert.ToSingle(grfdata.PeData.NullDataValueX);
                float nullX = Convert.ToSingle(grfdata.PeData.NullDataValue);

                int lpcnt = 0;
                float f = 0f;
                if (grfdata.PeData.Points < numRows.Length - 1 + 1)
                {
                    // need to pad current data out!
                    if (OwnerTest.colResults.Count > 1)
                    {
                        float[] ax = null;
                        float[] ay = null;
                        int srcPNT = grfdata.PeData.Points;
                        ax = new float[(grfdata.PeData.Points * grfdata.PeData.Subsets) - 1 + 1];
                        ay = new float[ax.Length - 1 + 1];

                        Gigasoft.ProEssentials.Api.PEvgetW(grfdata.PeSpecial.HObject, PEP_faXDATA, ax);
                        Gigasoft.ProEssentials.Api.PEvgetW(grfdata.PeSpecial.HObject, PEP_faYDATA, ay);

                        grfdata.PeData.Points = 1 + (numRows.Length - 1);
                        Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faXDATA, 0, grfdata.PeData.Points * grfdata.PeData.Subsets, 0, ref nullY);
                        Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faYDATA, 0, grfdata.PeData.Points * grfdata.PeData.Subsets, 0, ref nullX);

                        // restore back data up to our subsets value
                        float[] x = null;
                        float[] y = null;
                        x = new float[grfdata.PeData.Points - 1 + 1];
                        y = new float[x.Length - 1 + 1];
                        for (int jj = 0; jj <= (grfdata.PeData.Subsets - 1); jj++)
                        {
                            Array.ConstrainedCopy(ax, jj * srcPNT, x, 0, srcPNT);
                            Array.ConstrainedCopy(ay, jj * srcPNT, y, 0, srcPNT);
                            Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faXDATA, grfdata.PeData.Points * jj, srcPNT, x, ref f);
                            Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faYDATA, grfdata.PeData.Points * jj, srcPNT, y, ref f);
                        }
                    }
                    else
                    {
                        grfdata.PeData.Points = 1 + (numRows.Length - 1);
                    }
                }

                lpcnt = grfdata.PeData.Points - numRows.Length;
                // update subset pointer

                int subptr = (int)((ptrIDX)) + subsnum;

                if (subptr >= grfdata.PeData.Subsets)
                {
                    grfdata.PeData.Subsets = subptr + 1;
                }

                if (subptr >= SubsetRsltCrossRef.Count)
                {
                    SubsetRsltCrossRef.Add(rslt);
                }

                Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faXDATA, grfdata.PeData.Points * subptr, numRows.Length - 1 + 1, numRows, ref f);
                Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faYDATA, grfdata.PeData.Points * subptr, responce.Length - 1 + 1, responce, ref f);

                if (lpcnt > 0)
                {
                    // nullcurve beyond current data space
                    Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faXDATA, (grfdata.PeData.Points * subptr) + numRows.Length, lpcnt, 0, ref nullY);
                    Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faYDATA, (grfdata.PeData.Points * subptr) + responce.Length, lpcnt, 0, ref nullX);
                }

                // plot options
                grfdata.PeString.SubsetLabels[subptr] = rslt.Data.Columns[colIDX].ColumnName;
                var LTy = 0;
                System.Drawing.Color cvalue = default;
                OwnerTest.GetSeriesColor(OwnerTest.colResults.Count - IDX, colIDX, ref cvalue, ref LTy);
                grfdata.PePlot.SubsetLineTypes[subptr] = (Gigasoft.ProEssentials.Enums.LineType)LTy;
                grfdata.PePlot.SubsetColors[subptr] = cvalue;

                grfdata.PeLegend.Show = false;

                grfdata.PeData.RandomSubsetsToGraph[subsnum] = subptr;
                if (GetPlottingMethod is not null)
                {
                    grfdata.PePlot.Option.SortPlotMethods = false;
                    grfdata.PePlot.Methods[subptr] = GetPlottingMethod(OwnerTest.colResults.Count - IDX, colIDX);
                }

                grfdata.PeFunction.ReinitializeResetImage();

                grfdata.Invalidate();
                grfDataRefreshed = false;
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("AddSubset", ex, ErrModID);
            }
        }
        public void PlotDataPoints(bool doRefresh)
        {
            short i = 0;
            short NumRows = 0;
            float[] ScaleList = new float[11];
            short[] yList = new short[256];
            try
            {
                if (NumberOfSubsetsChanged)
                {
                    PlotInitialize();
                }

                if (doRefresh && CurIDX > -1 && CurIDX < OwnerTest.colResults.Count)
                {
                    NumRows = Convert.ToInt16(rs.Rows.Count);
                    if (NumRows < 1)
                        return;

                    int NP = grfdata.PeData.Subsets;
                    XVals = new float[(NP * NumRows)];
                    YVals = new float[(NP * NumRows)];

                    i = 0;

                    for (int IDX = 0; IDX < OwnerTest.TestsAr.Count; IDX++)
                    {
                        if (OwnerTest.TestsAr[IDX].Plot)
                        {
                            if (OwnerTest.TestsAr[IDX].ShowPerCent)
                            {
                                ScaleList[i] = 0f;
                            }
                            else
                            {
                                ScaleList[i] = 1f;
                            }

                            yList[i] = (short)(IDX + 2 + 1);
                            i += 1;
                            if (i == 4)
                                break;
                        }
                    }

                    var cube = 0;
                    for (short idx = 0; idx < NumRows; idx++)
                    {
                        System.Data.DataRow dr = rs.Rows[idx];
                        for (short j = 0; j < i; j++)
                        {
                            XVals[cube] = Convert.ToSingle(dr[2]);
                            float f;
                            if (float.TryParse(dr[yList[j]].ToString(), out f))
                            {
                                if (ScaleList[j] == 0f && f != 0f)
                                {
                                    ScaleList[j] = 100f / f;
                                }
                                YVals[cube] = f * ScaleList[j];
                            }
                            cube++;
                        }
                    }
                }
                grfdata.PeData.Points = NumRows;

                grfdata.PeGrid.LineControl = Gigasoft.ProEssentials.Enums.GridLineControl.YAxis;
                grfdata.PeGrid.Option.MultiAxesSeparators = Gigasoft.ProEssentials.Enums.MultiAxesSeparators.ThinPlusGridLine;
                grfdata.PeData.ScaleForXData = 0;
                for (int axis = 0; axis < i; axis++)
                {
                    grfdata.PeGrid.MultiAxesSubsets[axis] = 1;
                    grfdata.PeGrid.WorkingAxis = axis;
                    grfdata.PeData.ScaleForYData = 0;
                    grfdata.PeGrid.MultiAxesProportions[axis] = 1f / i;
                    grfdata.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line;
                    grfdata.PeGrid.Option.MultiAxesSeparators = Gigasoft.ProEssentials.Enums.MultiAxesSeparators.ThinPlusGridLine;
                }

                grfdata.PeLegend.Show = false;
                float f2 = 0f;
                Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faXDATA, 0, XVals.Length, XVals, ref f2);
                Gigasoft.ProEssentials.Api.PEvsetEx(grfdata.PeSpecial.HObject, PEP_faYDATA, 0, YVals.Length, YVals, ref f2);


                // Re-Initialize Image to make sure new configuration is configured.
                grfdata.PeFunction.ReinitializeResetImage();
                grfdata.Invalidate();
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("PlotDataPoints", ex, ErrModID);
            }
        }

        private void ChangedHead()
        {
            if (grdInfo.CurrentRow == null)
                return;
            try
            {

                int IDX = grdInfo.CurrentRow.Index;
                DataPTR.Open();
                var dap = new System.Data.OleDb.OleDbDataAdapter("SELECT * FROM (SELECT TOP 500 * FROM [Data_" + clsLifeCycle.StripIllegalChars(OwnerTest.UserName) + "] WHERE HD=" + IDX.ToString() + " ORDER BY Cycle DESC) ORDER BY Cycle ASC", DataPTR);
                rs = new System.Data.DataTable();
                dap.Fill(rs);
                if (IDX < OwnerTest.colResults.Count)
                {
                    grdResults.DataSource = rs;
                    PlotDataPoints(true);
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("ChangedHead", ex, ErrModID);
            }

            finally
            {
                if ((DataPTR is not null) && (DataPTR.State != System.Data.ConnectionState.Closed))
                {
                    DataPTR.Close();
                }
            }
        }

        public System.Windows.Forms.Timer tmrUpdateETA;

        delegate void dHeadChanged(object sender, EventArgs e);
        internal System.Windows.Forms.TableLayoutPanel tbChartButtons;
        public System.Windows.Forms.MethodInvoker Activate { get; set; }

        public System.Windows.Forms.ToolTip ToolTip1;


        public string LongLabel
        {
            get
            {
                return OwnerTest.TestIDandSetup;
            }
        }

        public string ShortLabel
        {
            get
            {
                return OwnerTest.TestIDandSetup;
            }
        }

        public System.Windows.Forms.UserControl MenuPTR
        {
            get
            {
                return this;
            }
        }


        private List<TestAndSetup> StressRef = new List<TestAndSetup>();
        public void RunTimeInit(ref Quasi97.clsQSTTestNET OwnerTestptr)
        {
            OwnerTest = (clsLifeCycle)OwnerTestptr;
            OwnerTestKey = OwnerTest.Key;
            OwnerTest.TestsUpdated += OwnerTest_TestsUpdated;
            OwnerTest.NodeUpdated += OwnerTest_NodeUpdated;
            OwnerTest.ShowTreeSpecial += OwnerTest_ShowTreeSpecial;
            OwnerTest.StartingTest += OwnerTest_StartingTest;
            OwnerTest.stoppingTest += OwnerTest_stoppingTest;
            OwnerTest.TimerSynch += OwnerTest_TimerSynch;
            OwnerTest.HeadChanged += OwnerTest_HeadChanged;
            OwnerTest.ResultsCleared += OwnerTest_ResultsCleared;
            OwnerTest.NewDataAvailable += OwnerTest_NewDataAvailable;
            OwnerTest.NewInfoAvailable += OwnerTest_NewInfoAvailable;
            OwnerTest.NewResultsAvailable += OwnerTest_NewResultsAvailable;
            ptrDisplayResult = new Quasi97.clsQSTTestNET.dDisplayResult(DisplayResults);
            ptrDisplayInfo = new MethodInvoker(DisplayInfo);
            ptrGetChart = new Quasi97.iQSTUserControl.dGetChart(GetChart);
            ptrClearResults = new Quasi97.clsQSTTestNET.dClearResults(ClearResults);
            ptrNewData = new Quasi97.clsQSTTestNET.dNewData(AddSubset);
            grfdata.PeColor.Text = System.Drawing.Color.Black;
            grfdata.PeColor.Desk = System.Drawing.Color.White;
            grfdata.PeData.NullDataValue = ChartNullY;
            grfdata.PeFunction.ReinitializeResetImage();
            grfdata.PeConfigure.PrepareImages = true;
            long sh = OwnerTest.StatsToHide;

            // convert hide into visible check marks
            foreach (System.Windows.Forms.ToolStripItem TI in StatisticsToolStripMenuItem.DropDownItems)
            {
                if (Convert.ToDouble(TI.Tag) != 0)
                {
                    System.Windows.Forms.ToolStripMenuItem TIM = TI as System.Windows.Forms.ToolStripMenuItem;
                    TIM.Checked = !Convert.ToBoolean(sh & (1 << (Convert.ToByte(TI.Tag))));
                }
            }

            Quasi97.clsQSTTestNET.RefreshStatColumns(ref grdStats, OwnerTest.StatsToHide);
            StatisticsToolStripMenuItem.DropDown.AutoClose = false;
            AVGToolStripMenuItem.Click += UpdateStats;
            MinToolStripMenuItem.Click += UpdateStats;
            MaxToolStripMenuItem.Click += UpdateStats;
            RangeToolStripMenuItem.Click += UpdateStats;
            StdToolStripMenuItem.Click += UpdateStats;
            CODToolStripMenuItem.Click += UpdateStats;
            COVToolStripMenuItem.Click += UpdateStats;

            Activate = new MethodInvoker(myactivate);
            myactivate();
            try
            {
                //Populate Result Tables with Existing data

                if (OwnerTest.colResults.Count > 0)
                {
                    for (int D = 0; D <= OwnerTest.colResults.Count - 1; D++)
                    {
                        var dr = OwnerTest.colResults[D];
                        for (int CC = 1; CC <= dr.Data.Columns.Count - 1; CC++)
                        {
                            AddSubset(D + 1, CC);
                        }
                    }
                    DisplayInfo();
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("RunTimeInit ", ex, ErrModID);
            }
        }
        private void OwnerTest_NewResultsAvailable(int[] rsList)
        {
            BeginInvoke(ptrDisplayResult, new object[] { rsList });
        }
        private void OwnerTest_NewInfoAvailable()
        {
            BeginInvoke(ptrDisplayInfo);
        }
        private void OwnerTest_NewDataAvailable(int ColResultsCount, int colidx, int DataPointNum, int subsnum)
        {
            BeginInvoke(ptrNewData, new object[] { ColResultsCount, colidx, DataPointNum, subsnum });
        }
        private void OwnerTest_ResultsCleared(bool DoRefreshMenu)
        {
            if (DoRefreshMenu)
                BeginInvoke(ptrClearResults, new object[] { DoRefreshMenu });
        }

        private void OwnerTest_TimerSynch(object sender, clsLifeCycle.TimerSynchParams ep)
        {
            if (InvokeRequired)
            {
                Invoke(new DTimerSynch(OwnerTest_TimerSynch), new object[] { sender, ep });
                return;
            }
            if (ep.ElapsedTime >= 0) LocalElapsedTime = ep.ElapsedTime;
            if (ep.CurrentWaitTime >= 0) currentwaittimeS = ep.CurrentWaitTime;
            if (ep.CompletionDate != DateTime.MinValue) ApproximateCompletion = ep.CompletionDate;
        }

        private void OwnerTest_stoppingTest(object sender, EventArgs e)
        {
            if (InvokeRequired)
            {
                Invoke(new dStopingTest(OwnerTest_stoppingTest), new object[] { sender, e });
                return;
            }
            tabCtrlParams.Enabled = true;
            EnableGeneralSetup(true);
            tmrUpdateETA.Enabled = false;
            modMain.EnableQSTControls(true);
        }

        private void OwnerTest_ShowTreeSpecial(object sender, bool showForRun)
        {
            if (InvokeRequired)
            {
                Invoke(new dShowTreeSpecial(OwnerTest_ShowTreeSpecial), new object[] { sender, showForRun });
                return;
            }
            for (int i = 0; i < OwnerTest.NodeAr.Count; i++)
            {
                string Key = OwnerTest.NodeAr[i].UniqueID;
                var Nd = modMain.Lookup(tv, Key);
                if ((!(Nd == null)))
                {
                    Nd.Text = OwnerTest.GenerateLabel(OwnerTest.NodeAr[i], showForRun);
                    Nd.NodeFont = tv.Font;
                }
            }
        }

        private void OwnerTest_TestsUpdated(object sender, EventArgs e)
        {
            Quasi97.TestShell TR = null;
            try
            {
                RefreshNodeInprogress = true;
                var tbl = new System.Data.DataTable();
                tbl.Columns.Add("V");
                tbl.Columns.Add("D");
                tbl.Rows.Add("", "");
                modMain.FillTestItems(tbl, 0);
                colTest.ValueMember = "V";
                colTest.DisplayMember = "D";
                colTest.DataSource = tbl;

                cmbModule.Items.Clear();
                StressRef.Clear();

                cmbModule.Items.Add("Test");
                StressRef.Add(new TestAndSetup("", 1));
                foreach (Quasi97.TestShell O in modMain.qst.QuasiParameters.TestListLegacy.Values)
                {
                    TR = O;
                    if ((TR.TestPtr is not null) && (TR.TestPtr is iStressModule))
                    {
                        StressRef.Add(new TestAndSetup(TR.TestID, TR.Setup));
                        cmbModule.Items.Add(TR.TestID + "." + TR.UserName);
                    }
                }

                cmbModule.SelectedIndex = 0;
                RefreshNodeInprogress = false;
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("TestsUpdated", ex, ErrModID);
            }

        }


        private delegate void DTimerSynch(object sender, clsLifeCycle.TimerSynchParams ep);
        private delegate void dNodeUpdated(object sender, clsLifeCycle.NodeUpdatedEventParams ep);
        private delegate void dStartingTest(object sender, System.EventArgs e);
        private void OwnerTest_StartingTest(object sender, EventArgs e)
        {
            if (InvokeRequired)
            {
                Invoke(new dStartingTest(OwnerTest_StartingTest), new object[] { sender, e });
                return;
            }
            if ((DataPTR is not null) && (DataPTR.State != System.Data.ConnectionState.Closed))
            {
                DataPTR.Close();
            }

            try
            {
                System.Data.OleDb.OleDbConnectionStringBuilder strProvider = new System.Data.OleDb.OleDbConnectionStringBuilder();
                DataPTR = new System.Data.OleDb.OleDbConnection();
                strProvider.Provider = "Microsoft.ACE.OLEDB.12.0";
                strProvider.DataSource = modMain.AppDataPath + @"\lifecycle_data.accdb";
                DataPTR.ConnectionString = strProvider.ConnectionString;
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("PrepareDataColumns-ConnecttoDB", ex, ErrModID);
            }

            PlotInitialize();
            tabCtrlParams.SelectedIndex = 2;
            tabCtrlParams.Enabled = false;
            EnableGeneralSetup(false);
            tmrUpdateETA.Enabled = true;
        }

        private Quasi97.iQSTUserControl.dGetChart ptrGetChart;
        private MethodInvoker ptrDisplayInfo;
        private Quasi97.clsQSTTestNET.dDisplayResult ptrDisplayResult;
        private Quasi97.clsQSTTestNET.dClearResults ptrClearResults;
        private Quasi97.clsQSTTestNET.dNewData ptrNewData;

        protected System.Windows.Forms.Button btnClearResults;
        protected System.Windows.Forms.Button btnReset;

        private void myactivate()
        {
            OwnerTest_TestsUpdated(null, new System.EventArgs());
        }

        private void tdbTests_DataError(object sender, System.Windows.Forms.DataGridViewDataErrorEventArgs e)
        {
            e.Cancel = true;
        }

        private void tdbTests_EditingControlShowing(object sender, System.Windows.Forms.DataGridViewEditingControlShowingEventArgs e)
        {
            if (tdbTests.CurrentCell == null)
                return;
            if (!(e.Control is Quasi97.dgvEditControl))
                return;
            string[] a = modMain.FillResultItems(OwnerTest.TestsAr[tdbTests.CurrentRow.Index].TestKey);
            ((System.Windows.Forms.ComboBox)e.Control).Items.Clear();
            ((System.Windows.Forms.ComboBox)e.Control).Items.AddRange(a);
        }

        protected System.Collections.Generic.List<Quasi97.ResultNet> SubsetRsltCrossRef = new System.Collections.Generic.List<Quasi97.ResultNet>();

        private void grdInfo_CurrentCellChanged(object sender, System.EventArgs e)
        {
            if (grdInfo.CurrentCell == null)
                return;
            DisplayResults(new int[] { grdInfo.CurrentCell.RowIndex });
        }

        private void grdInfo_DataError(object sender, System.Windows.Forms.DataGridViewDataErrorEventArgs e)
        {
            e.Cancel = true;
        }

        private void grdInfo_DragDrop(object sender, DragEventArgs e)
        {
            try
            {
                var lst = new List<Quasi97.ResultNet>();
                Quasi97.ResultNet x = null;
                lst = ((List<Quasi97.ResultNet>)(e.Data.GetData(lst.GetType())));
                if (lst is not null && lst.Count > 0 && lst[0].TestName != OwnerTest.TestIDandSetup && lst[0].TestName.StartsWith(OwnerTest.TestID))
                {
                    foreach (Quasi97.ResultNet TR in lst)
                    {
                        x = TR;
                        OwnerTest.colResults.Insert(0, x);
                        OwnerTest.AddTestRun(OwnerTest.colResults.Count);
                    }
                    DisplayInfo();
                    DisplayResults();
                }
            }
            catch (Exception ex)
            {
                // do nothing
            }
        }

        private void btnReset_Click(System.Object sender, System.EventArgs e)
        {
            grfdata.PeFunction.UndoZoom();
        }

        private void btnClearResults_Click(object sender, EventArgs e)
        {
            OwnerTest.ClearResults(true);
        }

        private void ShowHideTestParametersToolStripMenuItem_Click(object sender, EventArgs e)
        {
            pnlParamResult.Panel1Collapsed = !pnlParamResult.Panel1Collapsed;
        }

        private void ShowHideInfoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            pnlInfoPlot.Panel1Collapsed = !pnlInfoPlot.Panel1Collapsed;
        }

        private void UpdateStats(object sender, EventArgs e)
        {
            ToolStripMenuItem TI = (ToolStripMenuItem)sender;
            if (TI.Checked)
            {
                OwnerTest.StatsToHide = OwnerTest.StatsToHide & ~(1 << Convert.ToInt32(TI.Tag));
            }
            else
            {
                OwnerTest.StatsToHide = OwnerTest.StatsToHide | (1 << Convert.ToInt32(TI.Tag));
            }
            Quasi97.clsQSTTestNET.RefreshStatColumns(ref grdStats, OwnerTest.StatsToHide);

        }

        private void StatisticsToolStripMenuItem_DropDownOpened(object sender, EventArgs e)
        {
            contextMenuParams.AutoClose = false;
        }

        private void CLOSEToolStripMenuItem_Click(object sender, EventArgs e)
        {
            contextMenuParams.AutoClose = true;
            StatisticsToolStripMenuItem.DropDown.Close();
            contextMenuParams.Close();
        }

        private void grdInfo_DragEnter(System.Object sender, System.Windows.Forms.DragEventArgs e)
        {
            e.Effect = System.Windows.Forms.DragDropEffects.Copy;
        }

        private void grdInfo_DragOver(System.Object sender, System.Windows.Forms.DragEventArgs e)
        {
            try
            {
                var lst = new List<Quasi97.ResultNet>();
                lst = ((List<Quasi97.ResultNet>)(e.Data.GetData(lst.GetType())));
                if (lst is not null && lst.Count > 0 && lst[0].TestName != OwnerTest.TestIDandSetup && lst[0].TestName.StartsWith(OwnerTest.TestID))
                {
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy;
                }
                else
                {
                    e.Effect = System.Windows.Forms.DragDropEffects.None;
                }
            }
            catch (Exception ex)
            {
                // do nothing
            }
        }

        private void grdInfo_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button == System.Windows.Forms.MouseButtons.Right && grdInfo.SelectedRows.Count > 0)
            {
                var lst = new List<Quasi97.ResultNet>();
                foreach (System.Windows.Forms.DataGridViewRow rw in grdInfo.SelectedRows)
                    lst.Add(OwnerTest.colResults[rw.Index]);

                grdInfo.DoDragDrop(lst, DragDropEffects.Copy);
            }
        }

        public System.Drawing.Image GetChart(int SizeXmm, int SizeYmm)
        {
            if (this.InvokeRequired)
                return (System.Drawing.Image)Invoke(ptrGetChart, new object[] { SizeXmm, SizeYmm });
            else
            {
                System.Windows.Forms.Application.DoEvents();

                var m = grfdata.PeFunction.Image.EmfToStream(100 * SizeXmm, 100 * SizeYmm, Gigasoft.ProEssentials.Enums.EmfType.Disk, Gigasoft.ProEssentials.Enums.EmfDC.Create, true);
                var mm = System.Drawing.Image.FromStream(new System.IO.MemoryStream(m.ToArray()));
                m.Close();
                return mm;
            }
        }

        public void PickResult(short rsidx)
        {
            DisplayResults(new int[] { rsidx });
        }

        private void onDataerror(object sender, DataGridViewDataErrorEventArgs e)
        {
            e.Cancel = true;
        }
        private void onParamError(object sender, DataGridViewDataErrorEventArgs e)
        {
            try
            {
                var a = (ArgumentOutOfRangeException)e.Exception;
                modMain.MyMesgBox(" " + a.ParamName + " " + a.ActualValue.ToString() + " ",  MessageBoxButtons.OK,"x12Tests" );
                e.Cancel = true;
            }
            catch
            {
                e.Cancel = false;
            }
        }

        private void grfdata_Paint(object sender, PaintEventArgs e)
        {
            grfDataRefreshed = true;
        }

        private void frmLifeStress_Disposed(System.Object sender, System.EventArgs e)
        {
            tmrUpdateETA.Enabled = false;

            // remove bindings
            if (OwnerTest is not null)
            {
                OwnerTest.TestsUpdated -= OwnerTest_TestsUpdated;
                OwnerTest.NodeUpdated -= OwnerTest_NodeUpdated;
                OwnerTest.ShowTreeSpecial -= OwnerTest_ShowTreeSpecial;
                OwnerTest.StartingTest -= OwnerTest_StartingTest;
                OwnerTest.stoppingTest -= OwnerTest_stoppingTest;
                OwnerTest.TimerSynch -= OwnerTest_TimerSynch;
                OwnerTest.HeadChanged -= OwnerTest_HeadChanged;
                OwnerTest.ResultsCleared -= OwnerTest_ResultsCleared;
                OwnerTest.NewDataAvailable -= OwnerTest_NewDataAvailable;
                OwnerTest.NewInfoAvailable -= OwnerTest_NewInfoAvailable;
                OwnerTest.NewResultsAvailable -= OwnerTest_NewResultsAvailable;
                tdbTests.EndEdit();
                OwnerTest.StoreParameters();
                OwnerTest.ClearResults(false);
                OwnerTest = null;
            }
        }

        public void CopyAllChildNodes(ref System.Windows.Forms.TreeView tvC, string sourcekey, string targetKey)
        {
            System.Windows.Forms.TreeNode TNptr = null;
            System.Windows.Forms.TreeNode NextPtr = null;
            string temPtr = "";
            try
            {
                TNptr = modMain.Lookup(tvC, sourcekey).FirstNode;
                while ((TNptr is not null))
                {
                    NextPtr = modMain.Lookup(tvC, modMain.Lookup(tvC, targetKey).Name).Nodes.Add("_" + TNptr.Name, TNptr.Text, TNptr.ImageIndex, TNptr.SelectedImageIndex);
                    NextPtr.Checked = TNptr.Checked;
                    NextPtr.EnsureVisible();
                    if ((TNptr.GetNodeCount(false) > 0))
                    {
                        CopyAllChildNodes(ref tvC, TNptr.Name, NextPtr.Name);
                    }

                    if ((TNptr.NextNode is not null))
                    {
                        temPtr = TNptr.NextNode.Name;
                        tvC.Nodes.RemoveByKey(TNptr.Name);
                        NextPtr.Name = NextPtr.Name.Substring(1, NextPtr.Name.Length - 1);
                        TNptr = tvC.Nodes.Find(temPtr, true)[0];
                    }
                    else
                    {
                        tvC.Nodes.RemoveByKey(TNptr.Name);
                        NextPtr.Name = NextPtr.Name.Substring(1, NextPtr.Name.Length - 1);
                        TNptr = null;
                    }
                }
            }
            catch (Exception ex)
            {
                modMain.ExceptionHandler("CopyAllChildNodes", ex, ErrModID);
            }

        }
        private void tabCtrlParams_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            if (tabCtrlParams.SelectedIndex == 2)
            {
                // Elapsed Time Page!
                tv.BackColor = System.Drawing.SystemColors.Control;
            }
            else
            {
                RefreshNodeControls();
                tv.BackColor = System.Drawing.SystemColors.Window;
            }
        }

        private void pnlTestParams_GotFocus(System.Object sender, System.EventArgs e)
        {
            tdbTests.EndEdit();
        }

        private delegate void dShowTreeSpecial(object sender, bool showForRun);
        private delegate void dStopingTest(object sender, System.EventArgs e);
        public delegate Gigasoft.ProEssentials.Enums.SGraphPlottingMethods delGetPlottingMethod(int rowidx, int datacolIDX);
        public ucLifeCycle.delGetPlottingMethod GetPlottingMethod;

        private class TestAndSetup
        {
            public short testSetup;
            public string TestID = "";

            public TestAndSetup()
            {
            }

            public TestAndSetup(object tID, short tSet)
            {
                TestID = Convert.ToString(tID);
                testSetup = tSet;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        public System.Windows.Forms.TabControl tbResults;
        internal System.Windows.Forms.TabPage tbResStats;
        internal System.Windows.Forms.TabPage tbResdata;
        internal System.Windows.Forms.TabPage tbResParams;
        internal System.Windows.Forms.DataGridView grdResultParams;
        internal System.Windows.Forms.TabPage tbResGrades;
        internal System.Windows.Forms.DataGridView grdGrades;
        internal System.Windows.Forms.BindingSource TestGradeTypeBindingSource;
        public System.Windows.Forms.SplitContainer pnlParamResult;
        internal System.Windows.Forms.SplitContainer pnlTestParams;

        private System.ComponentModel.IContainer components;

        internal System.Windows.Forms.BindingSource TestsArEBindingSource;
        internal System.Windows.Forms.BindingSource ClsTestResultBindingSource;


        public System.Windows.Forms.TabControl tabCtrlParams;
        public System.Windows.Forms.TabPage tbStressSeq;
        public System.Windows.Forms.ComboBox cmbOption;
        public System.Windows.Forms.Button cmdRight;
        public System.Windows.Forms.Label lblComment;
        public System.Windows.Forms.Button cmdDown;
        public System.Windows.Forms.Label lblLoopValue;
        public System.Windows.Forms.Label lblParameter;
        public System.Windows.Forms.ComboBox cmbParameter;
        public System.Windows.Forms.Label lblModule;
        public System.Windows.Forms.TextBox txtValue;
        public System.Windows.Forms.Label lblOption;
        public System.Windows.Forms.TextBox txtComment;
        public System.Windows.Forms.CheckBox chkEnabled;
        public System.Windows.Forms.Button cmdLeft;
        public System.Windows.Forms.Button cmdUp;
        public System.Windows.Forms.ComboBox cmbModule;
        public System.Windows.Forms.Button cmdAdd;
        public System.Windows.Forms.TextBox txtStartingTime;
        public System.Windows.Forms.Button cmdRemove;
        public System.Windows.Forms.Label Label1;
        public System.Windows.Forms.TreeView tv;

        public System.Windows.Forms.Button SpinButton2;
        public System.Windows.Forms.Button SpinButton1;
        public System.Windows.Forms.TabPage tbTestDef;
        public System.Windows.Forms.DataGridView tdbTests;
        public System.Windows.Forms.TabPage tbElapsed;
        public System.Windows.Forms.Label lblETA;
        public System.Windows.Forms.Label _lblElapsedTime_0;
        public System.Windows.Forms.Label _lblElapsedTime_1;
        public System.Windows.Forms.Label lblPartID;
        public System.Windows.Forms.Label lblEstimatedEnd;
        public System.Windows.Forms.Label lblHead;
        public System.Windows.Forms.Label _lblHeadNum_1;
        public System.Windows.Forms.Label _lblHeadNum_0;
        public System.Windows.Forms.Label lblNextTest;
        public System.Windows.Forms.Label lblNextTestIn;
        protected System.Windows.Forms.SplitContainer pnlInfoPlot;
        public System.Windows.Forms.SplitContainer pnlMain;

        private System.Windows.Forms.DataGridViewTextBoxColumn resNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn resValueDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn statDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn operDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn valueDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn gradeNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn headDataGridViewTextBoxColumn1;
        private Quasi97.clsDGVSuggestColumn clsDGVSuggestColumn1;
        private System.Windows.Forms.DataGridViewComboBoxColumn colTest;
        private Quasi97.clsDGVSuggestColumn colTestResult;
        private System.Windows.Forms.DataGridViewComboBoxColumn colStat;
        private System.Windows.Forms.DataGridViewCheckBoxColumn colPlot;
        private System.Windows.Forms.DataGridViewCheckBoxColumn colFailCheck;
        private System.Windows.Forms.DataGridViewTextBoxColumn colFailDelta;
        private System.Windows.Forms.DataGridViewTextBoxColumn colFailMin;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColFailMax;
        private System.Windows.Forms.DataGridViewCheckBoxColumn colShowPercent;
        private System.Windows.Forms.DataGridViewTextBoxColumn headDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn Channel;
        private System.Windows.Forms.DataGridViewTextBoxColumn testTimeDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn gradeDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn datecolDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn timeColDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn failCodeDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn partIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn commentsDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn operatorIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn testerIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn specIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn lotIDDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn testNameDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataReferenceDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn partRefDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn cyclesDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn colParam;
        private System.Windows.Forms.DataGridViewTextBoxColumn colValue;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColResultName;
        private System.Windows.Forms.DataGridViewTextBoxColumn ColAvg;
        private System.Windows.Forms.DataGridViewTextBoxColumn colMax;
        private System.Windows.Forms.DataGridViewTextBoxColumn colMin;
        private System.Windows.Forms.DataGridViewTextBoxColumn colRange;
        private System.Windows.Forms.DataGridViewTextBoxColumn colSTD;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCOD;
        private System.Windows.Forms.DataGridViewTextBoxColumn colCOV;
        private System.Windows.Forms.DataGridViewTextBoxColumn C1;
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ucLifeCycle));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            this.grfdata = new Gigasoft.ProEssentials.Pesgo();
            this.mnuShowHideParams = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMenuParams = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.ShowHideInfoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.StatisticsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.AVGToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MaxToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MinToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.RangeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.StdToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CODToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.COVToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CLOSEToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tbResults = new System.Windows.Forms.TabControl();
            this.tbResStats = new System.Windows.Forms.TabPage();
            this.grdStats = new System.Windows.Forms.DataGridView();
            this.ColResultName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColAvg = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colMax = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colMin = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colRange = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colSTD = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCOD = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colCOV = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.C1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tbResdata = new System.Windows.Forms.TabPage();
            this.grdResults = new System.Windows.Forms.DataGridView();
            this.tbResParams = new System.Windows.Forms.TabPage();
            this.grdResultParams = new System.Windows.Forms.DataGridView();
            this.colParam = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colValue = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tbResGrades = new System.Windows.Forms.TabPage();
            this.grdGrades = new System.Windows.Forms.DataGridView();
            this.resNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.resValueDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.statDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.operDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.valueDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.gradeNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.headDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.TestGradeTypeBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.btnShowAll = new System.Windows.Forms.Button();
            this.pnlParamResult = new System.Windows.Forms.SplitContainer();
            this.pnlTestParams = new System.Windows.Forms.SplitContainer();
            this.tv = new System.Windows.Forms.TreeView();
            this.imlIcons = new System.Windows.Forms.ImageList(this.components);
            this.Label1 = new System.Windows.Forms.Label();
            this.cmdAdd = new System.Windows.Forms.Button();
            this.txtStartingTime = new System.Windows.Forms.TextBox();
            this.cmdRemove = new System.Windows.Forms.Button();
            this.tabCtrlParams = new System.Windows.Forms.TabControl();
            this.tbStressSeq = new System.Windows.Forms.TabPage();
            this.cmbOption = new System.Windows.Forms.ComboBox();
            this.cmdRight = new System.Windows.Forms.Button();
            this.lblComment = new System.Windows.Forms.Label();
            this.cmdDown = new System.Windows.Forms.Button();
            this.lblLoopValue = new System.Windows.Forms.Label();
            this.lblParameter = new System.Windows.Forms.Label();
            this.cmbParameter = new System.Windows.Forms.ComboBox();
            this.lblModule = new System.Windows.Forms.Label();
            this.txtValue = new System.Windows.Forms.TextBox();
            this.lblOption = new System.Windows.Forms.Label();
            this.txtComment = new System.Windows.Forms.TextBox();
            this.chkEnabled = new System.Windows.Forms.CheckBox();
            this.cmdLeft = new System.Windows.Forms.Button();
            this.cmdUp = new System.Windows.Forms.Button();
            this.cmbModule = new System.Windows.Forms.ComboBox();
            this.tbTestDef = new System.Windows.Forms.TabPage();
            this.tdbTests = new System.Windows.Forms.DataGridView();
            this.colTest = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.colTestResult = new Quasi97.clsDGVSuggestColumn();
            this.colStat = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.colPlot = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.colFailCheck = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.colFailDelta = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colFailMin = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ColFailMax = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colShowPercent = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.TestsArEBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.tbElapsed = new System.Windows.Forms.TabPage();
            this.lblETA = new System.Windows.Forms.Label();
            this._lblElapsedTime_0 = new System.Windows.Forms.Label();
            this._lblElapsedTime_1 = new System.Windows.Forms.Label();
            this.lblPartID = new System.Windows.Forms.Label();
            this.lblEstimatedEnd = new System.Windows.Forms.Label();
            this.lblHead = new System.Windows.Forms.Label();
            this._lblHeadNum_1 = new System.Windows.Forms.Label();
            this._lblHeadNum_0 = new System.Windows.Forms.Label();
            this.lblNextTest = new System.Windows.Forms.Label();
            this.lblNextTestIn = new System.Windows.Forms.Label();
            this.btnClearResults = new System.Windows.Forms.Button();
            this.btnReset = new System.Windows.Forms.Button();
            this.tbChartButtons = new System.Windows.Forms.TableLayoutPanel();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.grdInfo = new System.Windows.Forms.DataGridView();
            this.headDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Channel = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.testTimeDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.gradeDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.datecolDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.timeColDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.failCodeDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.commentsDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.operatorIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.testerIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.specIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lotIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.testNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataReferenceDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partRefDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.cyclesDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ClsTestResultBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.pnlInfoPlot = new System.Windows.Forms.SplitContainer();
            this.pnlMain = new System.Windows.Forms.SplitContainer();
            this.SpinButton2 = new System.Windows.Forms.Button();
            this.SpinButton1 = new System.Windows.Forms.Button();
            this.tmrUpdateETA = new System.Windows.Forms.Timer(this.components);
            this.clsDGVSuggestColumn1 = new Quasi97.clsDGVSuggestColumn();
            this.contextMenuParams.SuspendLayout();
            this.tbResults.SuspendLayout();
            this.tbResStats.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdStats)).BeginInit();
            this.tbResdata.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdResults)).BeginInit();
            this.tbResParams.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdResultParams)).BeginInit();
            this.tbResGrades.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdGrades)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TestGradeTypeBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlParamResult)).BeginInit();
            this.pnlParamResult.Panel1.SuspendLayout();
            this.pnlParamResult.Panel2.SuspendLayout();
            this.pnlParamResult.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTestParams)).BeginInit();
            this.pnlTestParams.Panel1.SuspendLayout();
            this.pnlTestParams.Panel2.SuspendLayout();
            this.pnlTestParams.SuspendLayout();
            this.tabCtrlParams.SuspendLayout();
            this.tbStressSeq.SuspendLayout();
            this.tbTestDef.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tdbTests)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TestsArEBindingSource)).BeginInit();
            this.tbElapsed.SuspendLayout();
            this.tbChartButtons.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdInfo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ClsTestResultBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlInfoPlot)).BeginInit();
            this.pnlInfoPlot.Panel1.SuspendLayout();
            this.pnlInfoPlot.Panel2.SuspendLayout();
            this.pnlInfoPlot.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).BeginInit();
            this.pnlMain.Panel1.SuspendLayout();
            this.pnlMain.Panel2.SuspendLayout();
            this.pnlMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // grfdata
            // 
            this.grfdata.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grfdata.Location = new System.Drawing.Point(0, 0);
            this.grfdata.Name = "grfdata";
            this.grfdata.Size = new System.Drawing.Size(609, 661);
            this.grfdata.TabIndex = 2;
            this.grfdata.Text = "Pesgo1";
            this.grfdata.Paint += new System.Windows.Forms.PaintEventHandler(this.grfdata_Paint);
            // 
            // mnuShowHideParams
            // 
            this.mnuShowHideParams.Name = "mnuShowHideParams";
            this.mnuShowHideParams.Size = new System.Drawing.Size(195, 22);
            this.mnuShowHideParams.Text = "Show/Hide &Parameters";
            this.mnuShowHideParams.Click += new System.EventHandler(this.ShowHideTestParametersToolStripMenuItem_Click);
            // 
            // contextMenuParams
            // 
            this.contextMenuParams.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuShowHideParams,
            this.ShowHideInfoToolStripMenuItem,
            this.StatisticsToolStripMenuItem});
            this.contextMenuParams.Name = "contextMenuParams";
            this.contextMenuParams.Size = new System.Drawing.Size(196, 70);
            // 
            // ShowHideInfoToolStripMenuItem
            // 
            this.ShowHideInfoToolStripMenuItem.Name = "ShowHideInfoToolStripMenuItem";
            this.ShowHideInfoToolStripMenuItem.Size = new System.Drawing.Size(195, 22);
            this.ShowHideInfoToolStripMenuItem.Text = "Show/Hide &Info";
            this.ShowHideInfoToolStripMenuItem.Click += new System.EventHandler(this.ShowHideInfoToolStripMenuItem_Click);
            // 
            // StatisticsToolStripMenuItem
            // 
            this.StatisticsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.AVGToolStripMenuItem,
            this.MaxToolStripMenuItem,
            this.MinToolStripMenuItem,
            this.RangeToolStripMenuItem,
            this.StdToolStripMenuItem,
            this.CODToolStripMenuItem,
            this.COVToolStripMenuItem,
            this.CLOSEToolStripMenuItem});
            this.StatisticsToolStripMenuItem.Name = "StatisticsToolStripMenuItem";
            this.StatisticsToolStripMenuItem.Size = new System.Drawing.Size(195, 22);
            this.StatisticsToolStripMenuItem.Text = "Statistics";
            this.StatisticsToolStripMenuItem.DropDownOpened += new System.EventHandler(this.StatisticsToolStripMenuItem_DropDownOpened);
            // 
            // AVGToolStripMenuItem
            // 
            this.AVGToolStripMenuItem.CheckOnClick = true;
            this.AVGToolStripMenuItem.Name = "AVGToolStripMenuItem";
            this.AVGToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.AVGToolStripMenuItem.Tag = "1";
            this.AVGToolStripMenuItem.Text = "AVG";
            // 
            // MaxToolStripMenuItem
            // 
            this.MaxToolStripMenuItem.CheckOnClick = true;
            this.MaxToolStripMenuItem.Name = "MaxToolStripMenuItem";
            this.MaxToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.MaxToolStripMenuItem.Tag = "2";
            this.MaxToolStripMenuItem.Text = "MAX";
            // 
            // MinToolStripMenuItem
            // 
            this.MinToolStripMenuItem.CheckOnClick = true;
            this.MinToolStripMenuItem.Name = "MinToolStripMenuItem";
            this.MinToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.MinToolStripMenuItem.Tag = "3";
            this.MinToolStripMenuItem.Text = "MIN";
            // 
            // RangeToolStripMenuItem
            // 
            this.RangeToolStripMenuItem.CheckOnClick = true;
            this.RangeToolStripMenuItem.Name = "RangeToolStripMenuItem";
            this.RangeToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.RangeToolStripMenuItem.Tag = "4";
            this.RangeToolStripMenuItem.Text = "RANGE";
            // 
            // StdToolStripMenuItem
            // 
            this.StdToolStripMenuItem.CheckOnClick = true;
            this.StdToolStripMenuItem.Name = "StdToolStripMenuItem";
            this.StdToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.StdToolStripMenuItem.Tag = "5";
            this.StdToolStripMenuItem.Text = "STD";
            // 
            // CODToolStripMenuItem
            // 
            this.CODToolStripMenuItem.CheckOnClick = true;
            this.CODToolStripMenuItem.Name = "CODToolStripMenuItem";
            this.CODToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.CODToolStripMenuItem.Tag = "6";
            this.CODToolStripMenuItem.Text = "COD";
            // 
            // COVToolStripMenuItem
            // 
            this.COVToolStripMenuItem.CheckOnClick = true;
            this.COVToolStripMenuItem.Name = "COVToolStripMenuItem";
            this.COVToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.COVToolStripMenuItem.Tag = "7";
            this.COVToolStripMenuItem.Text = "COV";
            // 
            // CLOSEToolStripMenuItem
            // 
            this.CLOSEToolStripMenuItem.Name = "CLOSEToolStripMenuItem";
            this.CLOSEToolStripMenuItem.Size = new System.Drawing.Size(112, 22);
            this.CLOSEToolStripMenuItem.Tag = "0";
            this.CLOSEToolStripMenuItem.Text = "CLOSE";
            this.CLOSEToolStripMenuItem.Click += new System.EventHandler(this.CLOSEToolStripMenuItem_Click);
            // 
            // tbResults
            // 
            this.tbResults.ContextMenuStrip = this.contextMenuParams;
            this.tbResults.Controls.Add(this.tbResStats);
            this.tbResults.Controls.Add(this.tbResdata);
            this.tbResults.Controls.Add(this.tbResParams);
            this.tbResults.Controls.Add(this.tbResGrades);
            this.tbResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbResults.Location = new System.Drawing.Point(0, 0);
            this.tbResults.Name = "tbResults";
            this.tbResults.Padding = new System.Drawing.Point(0, 0);
            this.tbResults.SelectedIndex = 0;
            this.tbResults.Size = new System.Drawing.Size(417, 433);
            this.tbResults.TabIndex = 0;
            // 
            // tbResStats
            // 
            this.tbResStats.Controls.Add(this.grdStats);
            this.tbResStats.Location = new System.Drawing.Point(4, 22);
            this.tbResStats.Name = "tbResStats";
            this.tbResStats.Size = new System.Drawing.Size(409, 407);
            this.tbResStats.TabIndex = 0;
            this.tbResStats.Text = "Results";
            this.tbResStats.UseVisualStyleBackColor = true;
            // 
            // grdStats
            // 
            this.grdStats.AllowUserToAddRows = false;
            this.grdStats.AllowUserToDeleteRows = false;
            this.grdStats.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdStats.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.grdStats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdStats.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ColResultName,
            this.ColAvg,
            this.colMax,
            this.colMin,
            this.colRange,
            this.colSTD,
            this.colCOD,
            this.colCOV,
            this.C1});
            this.grdStats.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdStats.Location = new System.Drawing.Point(0, 0);
            this.grdStats.Margin = new System.Windows.Forms.Padding(0);
            this.grdStats.Name = "grdStats";
            this.grdStats.ReadOnly = true;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdStats.RowHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.grdStats.RowHeadersVisible = false;
            this.grdStats.RowHeadersWidth = 22;
            this.grdStats.RowTemplate.Height = 18;
            this.grdStats.Size = new System.Drawing.Size(409, 407);
            this.grdStats.TabIndex = 0;
            this.grdStats.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.onDataerror);
            // 
            // ColResultName
            // 
            this.ColResultName.DataPropertyName = "Name";
            this.ColResultName.Frozen = true;
            this.ColResultName.HeaderText = "Result";
            this.ColResultName.Name = "ColResultName";
            this.ColResultName.ReadOnly = true;
            this.ColResultName.Width = 150;
            // 
            // ColAvg
            // 
            this.ColAvg.DataPropertyName = "AVG";
            this.ColAvg.HeaderText = "Avg";
            this.ColAvg.Name = "ColAvg";
            this.ColAvg.ReadOnly = true;
            this.ColAvg.Width = 50;
            // 
            // colMax
            // 
            this.colMax.DataPropertyName = "MAX";
            this.colMax.HeaderText = "Max";
            this.colMax.Name = "colMax";
            this.colMax.ReadOnly = true;
            this.colMax.Width = 50;
            // 
            // colMin
            // 
            this.colMin.DataPropertyName = "MIN";
            this.colMin.HeaderText = "Min";
            this.colMin.Name = "colMin";
            this.colMin.ReadOnly = true;
            this.colMin.Width = 50;
            // 
            // colRange
            // 
            this.colRange.DataPropertyName = "RNG";
            this.colRange.HeaderText = "Range";
            this.colRange.Name = "colRange";
            this.colRange.ReadOnly = true;
            this.colRange.Width = 50;
            // 
            // colSTD
            // 
            this.colSTD.DataPropertyName = "STD";
            this.colSTD.HeaderText = "STD";
            this.colSTD.Name = "colSTD";
            this.colSTD.ReadOnly = true;
            this.colSTD.Width = 50;
            // 
            // colCOD
            // 
            this.colCOD.DataPropertyName = "COD";
            this.colCOD.HeaderText = "COD";
            this.colCOD.Name = "colCOD";
            this.colCOD.ReadOnly = true;
            this.colCOD.Width = 50;
            // 
            // colCOV
            // 
            this.colCOV.DataPropertyName = "COV";
            this.colCOV.HeaderText = "COV";
            this.colCOV.Name = "colCOV";
            this.colCOV.ReadOnly = true;
            this.colCOV.Width = 50;
            // 
            // C1
            // 
            this.C1.DataPropertyName = "C1";
            this.C1.HeaderText = "C1";
            this.C1.Name = "C1";
            this.C1.ReadOnly = true;
            // 
            // tbResdata
            // 
            this.tbResdata.Controls.Add(this.grdResults);
            this.tbResdata.Location = new System.Drawing.Point(4, 22);
            this.tbResdata.Name = "tbResdata";
            this.tbResdata.Size = new System.Drawing.Size(409, 407);
            this.tbResdata.TabIndex = 1;
            this.tbResdata.Text = "Data";
            this.tbResdata.UseVisualStyleBackColor = true;
            // 
            // grdResults
            // 
            this.grdResults.AllowUserToAddRows = false;
            this.grdResults.AllowUserToDeleteRows = false;
            this.grdResults.AllowUserToResizeRows = false;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdResults.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.grdResults.ColumnHeadersHeight = 21;
            this.grdResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdResults.Location = new System.Drawing.Point(0, 0);
            this.grdResults.Name = "grdResults";
            this.grdResults.ReadOnly = true;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdResults.RowHeadersDefaultCellStyle = dataGridViewCellStyle4;
            this.grdResults.RowHeadersVisible = false;
            this.grdResults.RowHeadersWidth = 20;
            this.grdResults.RowTemplate.Height = 18;
            this.grdResults.RowTemplate.ReadOnly = true;
            this.grdResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.grdResults.Size = new System.Drawing.Size(409, 407);
            this.grdResults.TabIndex = 2;
            this.grdResults.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.onDataerror);
            // 
            // tbResParams
            // 
            this.tbResParams.Controls.Add(this.grdResultParams);
            this.tbResParams.Location = new System.Drawing.Point(4, 22);
            this.tbResParams.Name = "tbResParams";
            this.tbResParams.Size = new System.Drawing.Size(409, 407);
            this.tbResParams.TabIndex = 2;
            this.tbResParams.Text = "Parameters";
            this.tbResParams.UseVisualStyleBackColor = true;
            // 
            // grdResultParams
            // 
            this.grdResultParams.AllowUserToAddRows = false;
            this.grdResultParams.AllowUserToDeleteRows = false;
            this.grdResultParams.AllowUserToResizeRows = false;
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdResultParams.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle5;
            this.grdResultParams.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdResultParams.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colParam,
            this.colValue});
            this.grdResultParams.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdResultParams.Location = new System.Drawing.Point(0, 0);
            this.grdResultParams.Margin = new System.Windows.Forms.Padding(0);
            this.grdResultParams.Name = "grdResultParams";
            this.grdResultParams.ReadOnly = true;
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdResultParams.RowHeadersDefaultCellStyle = dataGridViewCellStyle6;
            this.grdResultParams.RowHeadersVisible = false;
            this.grdResultParams.RowHeadersWidth = 20;
            this.grdResultParams.RowTemplate.Height = 18;
            this.grdResultParams.Size = new System.Drawing.Size(409, 407);
            this.grdResultParams.TabIndex = 1;
            this.grdResultParams.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.onDataerror);
            // 
            // colParam
            // 
            this.colParam.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.colParam.DataPropertyName = "Key";
            this.colParam.FillWeight = 300F;
            this.colParam.HeaderText = "Parameter";
            this.colParam.Name = "colParam";
            this.colParam.ReadOnly = true;
            // 
            // colValue
            // 
            this.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.colValue.DataPropertyName = "Value";
            this.colValue.HeaderText = "Value";
            this.colValue.Name = "colValue";
            this.colValue.ReadOnly = true;
            // 
            // tbResGrades
            // 
            this.tbResGrades.Controls.Add(this.grdGrades);
            this.tbResGrades.Location = new System.Drawing.Point(4, 22);
            this.tbResGrades.Name = "tbResGrades";
            this.tbResGrades.Size = new System.Drawing.Size(409, 407);
            this.tbResGrades.TabIndex = 3;
            this.tbResGrades.Text = "Grades";
            this.tbResGrades.UseVisualStyleBackColor = true;
            // 
            // grdGrades
            // 
            this.grdGrades.AllowUserToAddRows = false;
            this.grdGrades.AllowUserToDeleteRows = false;
            this.grdGrades.AllowUserToResizeRows = false;
            this.grdGrades.AutoGenerateColumns = false;
            dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdGrades.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle7;
            this.grdGrades.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdGrades.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.resNameDataGridViewTextBoxColumn,
            this.resValueDataGridViewTextBoxColumn,
            this.statDataGridViewTextBoxColumn,
            this.operDataGridViewTextBoxColumn,
            this.valueDataGridViewTextBoxColumn,
            this.gradeNameDataGridViewTextBoxColumn,
            this.headDataGridViewTextBoxColumn1});
            this.grdGrades.DataSource = this.TestGradeTypeBindingSource;
            this.grdGrades.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdGrades.Location = new System.Drawing.Point(0, 0);
            this.grdGrades.Name = "grdGrades";
            this.grdGrades.ReadOnly = true;
            dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdGrades.RowHeadersDefaultCellStyle = dataGridViewCellStyle8;
            this.grdGrades.RowHeadersVisible = false;
            this.grdGrades.RowHeadersWidth = 20;
            this.grdGrades.RowTemplate.Height = 18;
            this.grdGrades.Size = new System.Drawing.Size(409, 407);
            this.grdGrades.TabIndex = 1;
            // 
            // resNameDataGridViewTextBoxColumn
            // 
            this.resNameDataGridViewTextBoxColumn.DataPropertyName = "ResName";
            this.resNameDataGridViewTextBoxColumn.HeaderText = "ResName";
            this.resNameDataGridViewTextBoxColumn.Name = "resNameDataGridViewTextBoxColumn";
            this.resNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // resValueDataGridViewTextBoxColumn
            // 
            this.resValueDataGridViewTextBoxColumn.DataPropertyName = "ResValue";
            this.resValueDataGridViewTextBoxColumn.HeaderText = "ResValue";
            this.resValueDataGridViewTextBoxColumn.Name = "resValueDataGridViewTextBoxColumn";
            this.resValueDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // statDataGridViewTextBoxColumn
            // 
            this.statDataGridViewTextBoxColumn.DataPropertyName = "Stat";
            this.statDataGridViewTextBoxColumn.HeaderText = "Stat";
            this.statDataGridViewTextBoxColumn.Name = "statDataGridViewTextBoxColumn";
            this.statDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // operDataGridViewTextBoxColumn
            // 
            this.operDataGridViewTextBoxColumn.DataPropertyName = "Oper";
            this.operDataGridViewTextBoxColumn.HeaderText = "Oper";
            this.operDataGridViewTextBoxColumn.Name = "operDataGridViewTextBoxColumn";
            this.operDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // valueDataGridViewTextBoxColumn
            // 
            this.valueDataGridViewTextBoxColumn.DataPropertyName = "Value";
            this.valueDataGridViewTextBoxColumn.HeaderText = "Value";
            this.valueDataGridViewTextBoxColumn.Name = "valueDataGridViewTextBoxColumn";
            this.valueDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // gradeNameDataGridViewTextBoxColumn
            // 
            this.gradeNameDataGridViewTextBoxColumn.DataPropertyName = "GradeName";
            this.gradeNameDataGridViewTextBoxColumn.HeaderText = "GradeName";
            this.gradeNameDataGridViewTextBoxColumn.Name = "gradeNameDataGridViewTextBoxColumn";
            this.gradeNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // headDataGridViewTextBoxColumn1
            // 
            this.headDataGridViewTextBoxColumn1.DataPropertyName = "Head";
            this.headDataGridViewTextBoxColumn1.HeaderText = "Head";
            this.headDataGridViewTextBoxColumn1.Name = "headDataGridViewTextBoxColumn1";
            this.headDataGridViewTextBoxColumn1.ReadOnly = true;
            // 
            // TestGradeTypeBindingSource
            // 
            this.TestGradeTypeBindingSource.DataSource = typeof(Quasi97.TestGradeType);
            // 
            // btnShowAll
            // 
            this.btnShowAll.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnShowAll.Location = new System.Drawing.Point(409, 3);
            this.btnShowAll.Name = "btnShowAll";
            this.btnShowAll.Size = new System.Drawing.Size(197, 24);
            this.btnShowAll.TabIndex = 13;
            this.btnShowAll.Text = "Show All";
            this.btnShowAll.UseVisualStyleBackColor = true;
            this.btnShowAll.Click += new System.EventHandler(this.btnShowAll_Click);
            // 
            // pnlParamResult
            // 
            this.pnlParamResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlParamResult.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlParamResult.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.pnlParamResult.Location = new System.Drawing.Point(0, 0);
            this.pnlParamResult.Name = "pnlParamResult";
            this.pnlParamResult.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // pnlParamResult.Panel1
            // 
            this.pnlParamResult.Panel1.BackColor = System.Drawing.SystemColors.Control;
            this.pnlParamResult.Panel1.Controls.Add(this.pnlTestParams);
            // 
            // pnlParamResult.Panel2
            // 
            this.pnlParamResult.Panel2.BackColor = System.Drawing.SystemColors.Control;
            this.pnlParamResult.Panel2.Controls.Add(this.tbResults);
            this.pnlParamResult.Size = new System.Drawing.Size(419, 772);
            this.pnlParamResult.SplitterDistance = 333;
            this.pnlParamResult.TabIndex = 0;
            // 
            // pnlTestParams
            // 
            this.pnlTestParams.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlTestParams.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.pnlTestParams.Location = new System.Drawing.Point(0, 0);
            this.pnlTestParams.Name = "pnlTestParams";
            this.pnlTestParams.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // pnlTestParams.Panel1
            // 
            this.pnlTestParams.Panel1.Controls.Add(this.tv);
            this.pnlTestParams.Panel1.Controls.Add(this.Label1);
            this.pnlTestParams.Panel1.Controls.Add(this.cmdAdd);
            this.pnlTestParams.Panel1.Controls.Add(this.txtStartingTime);
            this.pnlTestParams.Panel1.Controls.Add(this.cmdRemove);
            // 
            // pnlTestParams.Panel2
            // 
            this.pnlTestParams.Panel2.Controls.Add(this.tabCtrlParams);
            this.pnlTestParams.Size = new System.Drawing.Size(417, 331);
            this.pnlTestParams.SplitterDistance = 149;
            this.pnlTestParams.TabIndex = 50;
            this.pnlTestParams.Enter += new System.EventHandler(this.pnlTestParams_GotFocus);
            // 
            // tv
            // 
            this.tv.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tv.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.tv.HideSelection = false;
            this.tv.ImageIndex = 0;
            this.tv.ImageList = this.imlIcons;
            this.tv.Indent = 12;
            this.tv.Location = new System.Drawing.Point(3, 3);
            this.tv.Name = "tv";
            this.tv.PathSeparator = ".";
            this.tv.SelectedImageIndex = 0;
            this.tv.Size = new System.Drawing.Size(340, 142);
            this.tv.TabIndex = 50;
            this.tv.NodeMouseClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.tv_NodeClick);
            // 
            // imlIcons
            // 
            this.imlIcons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imlIcons.ImageStream")));
            this.imlIcons.TransparentColor = System.Drawing.Color.White;
            this.imlIcons.Images.SetKeyName(0, "");
            this.imlIcons.Images.SetKeyName(1, "");
            this.imlIcons.Images.SetKeyName(2, "");
            this.imlIcons.Images.SetKeyName(3, "");
            this.imlIcons.Images.SetKeyName(4, "");
            this.imlIcons.Images.SetKeyName(5, "");
            // 
            // Label1
            // 
            this.Label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label1.Location = new System.Drawing.Point(349, 53);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(65, 15);
            this.Label1.TabIndex = 51;
            this.Label1.Text = "Start Time (s)";
            // 
            // cmdAdd
            // 
            this.cmdAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdAdd.Location = new System.Drawing.Point(347, 3);
            this.cmdAdd.Name = "cmdAdd";
            this.cmdAdd.Size = new System.Drawing.Size(67, 23);
            this.cmdAdd.TabIndex = 17;
            this.cmdAdd.Text = "Add";
            this.cmdAdd.Click += new System.EventHandler(this.cmdAdd_Click);
            // 
            // txtStartingTime
            // 
            this.txtStartingTime.AcceptsReturn = true;
            this.txtStartingTime.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtStartingTime.BackColor = System.Drawing.SystemColors.Window;
            this.txtStartingTime.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtStartingTime.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtStartingTime.Location = new System.Drawing.Point(347, 71);
            this.txtStartingTime.MaxLength = 0;
            this.txtStartingTime.Name = "txtStartingTime";
            this.txtStartingTime.Size = new System.Drawing.Size(65, 20);
            this.txtStartingTime.TabIndex = 14;
            this.txtStartingTime.Text = "0";
            this.txtStartingTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtStartingTime.Leave += new System.EventHandler(this.txtStartingTime_Leave);
            // 
            // cmdRemove
            // 
            this.cmdRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdRemove.Location = new System.Drawing.Point(347, 25);
            this.cmdRemove.Name = "cmdRemove";
            this.cmdRemove.Size = new System.Drawing.Size(67, 23);
            this.cmdRemove.TabIndex = 16;
            this.cmdRemove.Text = "Remove";
            this.cmdRemove.Click += new System.EventHandler(this.cmdRemove_Click);
            // 
            // tabCtrlParams
            // 
            this.tabCtrlParams.Controls.Add(this.tbStressSeq);
            this.tabCtrlParams.Controls.Add(this.tbTestDef);
            this.tabCtrlParams.Controls.Add(this.tbElapsed);
            this.tabCtrlParams.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabCtrlParams.Location = new System.Drawing.Point(0, 0);
            this.tabCtrlParams.Name = "tabCtrlParams";
            this.tabCtrlParams.SelectedIndex = 0;
            this.tabCtrlParams.Size = new System.Drawing.Size(417, 178);
            this.tabCtrlParams.TabIndex = 50;
            this.tabCtrlParams.SelectedIndexChanged += new System.EventHandler(this.tabCtrlParams_SelectedIndexChanged);
            // 
            // tbStressSeq
            // 
            this.tbStressSeq.Controls.Add(this.cmbOption);
            this.tbStressSeq.Controls.Add(this.cmdRight);
            this.tbStressSeq.Controls.Add(this.lblComment);
            this.tbStressSeq.Controls.Add(this.cmdDown);
            this.tbStressSeq.Controls.Add(this.lblLoopValue);
            this.tbStressSeq.Controls.Add(this.lblParameter);
            this.tbStressSeq.Controls.Add(this.cmbParameter);
            this.tbStressSeq.Controls.Add(this.lblModule);
            this.tbStressSeq.Controls.Add(this.txtValue);
            this.tbStressSeq.Controls.Add(this.lblOption);
            this.tbStressSeq.Controls.Add(this.txtComment);
            this.tbStressSeq.Controls.Add(this.chkEnabled);
            this.tbStressSeq.Controls.Add(this.cmdLeft);
            this.tbStressSeq.Controls.Add(this.cmdUp);
            this.tbStressSeq.Controls.Add(this.cmbModule);
            this.tbStressSeq.Location = new System.Drawing.Point(4, 22);
            this.tbStressSeq.Name = "tbStressSeq";
            this.tbStressSeq.Padding = new System.Windows.Forms.Padding(3);
            this.tbStressSeq.Size = new System.Drawing.Size(409, 152);
            this.tbStressSeq.TabIndex = 0;
            this.tbStressSeq.Text = "Stress Sequence";
            this.tbStressSeq.UseVisualStyleBackColor = true;
            // 
            // cmbOption
            // 
            this.cmbOption.BackColor = System.Drawing.SystemColors.Window;
            this.cmbOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbOption.ForeColor = System.Drawing.SystemColors.WindowText;
            this.cmbOption.Items.AddRange(new object[] {
            "Repeat",
            "Run",
            "Update",
            "Sweep",
            "Discrete"});
            this.cmbOption.Location = new System.Drawing.Point(154, 6);
            this.cmbOption.Name = "cmbOption";
            this.cmbOption.Size = new System.Drawing.Size(83, 21);
            this.cmbOption.TabIndex = 30;
            this.cmbOption.SelectedIndexChanged += new System.EventHandler(this.cmbOption_SelectedIndexChanged);
            // 
            // cmdRight
            // 
            this.cmdRight.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdRight.Image = global::x12TestsApp.Properties.Resources.arrow_double_right_icon;
            this.cmdRight.Location = new System.Drawing.Point(46, 42);
            this.cmdRight.Name = "cmdRight";
            this.cmdRight.Size = new System.Drawing.Size(37, 30);
            this.cmdRight.TabIndex = 25;
            this.cmdRight.Click += new System.EventHandler(this.cmdRight_Click);
            // 
            // lblComment
            // 
            this.lblComment.AutoSize = true;
            this.lblComment.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblComment.Location = new System.Drawing.Point(99, 97);
            this.lblComment.Name = "lblComment";
            this.lblComment.Size = new System.Drawing.Size(51, 13);
            this.lblComment.TabIndex = 36;
            this.lblComment.Text = "Comment";
            // 
            // cmdDown
            // 
            this.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdDown.Image = global::x12TestsApp.Properties.Resources.arrow_down_icon;
            this.cmdDown.Location = new System.Drawing.Point(24, 75);
            this.cmdDown.Name = "cmdDown";
            this.cmdDown.Size = new System.Drawing.Size(37, 30);
            this.cmdDown.TabIndex = 21;
            this.cmdDown.Click += new System.EventHandler(this.cmdDown_Click);
            // 
            // lblLoopValue
            // 
            this.lblLoopValue.AutoSize = true;
            this.lblLoopValue.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblLoopValue.Location = new System.Drawing.Point(79, 75);
            this.lblLoopValue.Name = "lblLoopValue";
            this.lblLoopValue.Size = new System.Drawing.Size(69, 13);
            this.lblLoopValue.TabIndex = 37;
            this.lblLoopValue.Text = "A; B; C; D; ...";
            this.lblLoopValue.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblParameter
            // 
            this.lblParameter.AutoSize = true;
            this.lblParameter.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblParameter.Location = new System.Drawing.Point(95, 53);
            this.lblParameter.Name = "lblParameter";
            this.lblParameter.Size = new System.Drawing.Size(55, 13);
            this.lblParameter.TabIndex = 38;
            this.lblParameter.Text = "Parameter";
            // 
            // cmbParameter
            // 
            this.cmbParameter.BackColor = System.Drawing.SystemColors.Window;
            this.cmbParameter.ForeColor = System.Drawing.SystemColors.WindowText;
            this.cmbParameter.Items.AddRange(new object[] {
            "Repeat",
            "Run",
            "Update",
            "Sweep",
            "Discrete"});
            this.cmbParameter.Location = new System.Drawing.Point(154, 50);
            this.cmbParameter.Name = "cmbParameter";
            this.cmbParameter.Size = new System.Drawing.Size(125, 21);
            this.cmbParameter.TabIndex = 29;
            this.cmbParameter.SelectedIndexChanged += new System.EventHandler(this.cmbParameter_SelectedIndexChanged);
            // 
            // lblModule
            // 
            this.lblModule.AutoSize = true;
            this.lblModule.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblModule.Location = new System.Drawing.Point(108, 31);
            this.lblModule.Name = "lblModule";
            this.lblModule.Size = new System.Drawing.Size(42, 13);
            this.lblModule.TabIndex = 39;
            this.lblModule.Text = "Module";
            // 
            // txtValue
            // 
            this.txtValue.AcceptsReturn = true;
            this.txtValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtValue.BackColor = System.Drawing.SystemColors.Window;
            this.txtValue.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtValue.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtValue.Location = new System.Drawing.Point(154, 72);
            this.txtValue.MaxLength = 0;
            this.txtValue.Name = "txtValue";
            this.txtValue.Size = new System.Drawing.Size(243, 20);
            this.txtValue.TabIndex = 28;
            this.txtValue.Leave += new System.EventHandler(this.txtValue_Leave);
            // 
            // lblOption
            // 
            this.lblOption.AutoSize = true;
            this.lblOption.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblOption.Location = new System.Drawing.Point(110, 9);
            this.lblOption.Name = "lblOption";
            this.lblOption.Size = new System.Drawing.Size(38, 13);
            this.lblOption.TabIndex = 40;
            this.lblOption.Text = "Option";
            // 
            // txtComment
            // 
            this.txtComment.AcceptsReturn = true;
            this.txtComment.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtComment.BackColor = System.Drawing.SystemColors.Window;
            this.txtComment.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtComment.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtComment.Location = new System.Drawing.Point(154, 94);
            this.txtComment.MaxLength = 0;
            this.txtComment.Name = "txtComment";
            this.txtComment.Size = new System.Drawing.Size(243, 20);
            this.txtComment.TabIndex = 27;
            this.txtComment.Click += new System.EventHandler(this.txtComment_Click);
            // 
            // chkEnabled
            // 
            this.chkEnabled.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.chkEnabled.Checked = true;
            this.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkEnabled.ForeColor = System.Drawing.SystemColors.ControlText;
            this.chkEnabled.Location = new System.Drawing.Point(240, 8);
            this.chkEnabled.Name = "chkEnabled";
            this.chkEnabled.Size = new System.Drawing.Size(57, 19);
            this.chkEnabled.TabIndex = 22;
            this.chkEnabled.Text = "ON";
            this.chkEnabled.CheckedChanged += new System.EventHandler(this.chkEnabled_checkedchanged);
            // 
            // cmdLeft
            // 
            this.cmdLeft.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdLeft.Image = global::x12TestsApp.Properties.Resources.arrow_double_left_icon;
            this.cmdLeft.Location = new System.Drawing.Point(3, 42);
            this.cmdLeft.Name = "cmdLeft";
            this.cmdLeft.Size = new System.Drawing.Size(37, 30);
            this.cmdLeft.TabIndex = 26;
            this.cmdLeft.Click += new System.EventHandler(this.cmdLeft_Click);
            // 
            // cmdUp
            // 
            this.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cmdUp.Image = global::x12TestsApp.Properties.Resources.arrow_up_icon;
            this.cmdUp.Location = new System.Drawing.Point(24, 11);
            this.cmdUp.Name = "cmdUp";
            this.cmdUp.Size = new System.Drawing.Size(37, 30);
            this.cmdUp.TabIndex = 23;
            this.cmdUp.Click += new System.EventHandler(this.cmdUp_Click);
            // 
            // cmbModule
            // 
            this.cmbModule.BackColor = System.Drawing.SystemColors.Window;
            this.cmbModule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbModule.ForeColor = System.Drawing.SystemColors.WindowText;
            this.cmbModule.Location = new System.Drawing.Point(154, 28);
            this.cmbModule.Name = "cmbModule";
            this.cmbModule.Size = new System.Drawing.Size(125, 21);
            this.cmbModule.TabIndex = 24;
            this.cmbModule.SelectedIndexChanged += new System.EventHandler(this.cmbModule_SelectedIndexChanged);
            // 
            // tbTestDef
            // 
            this.tbTestDef.Controls.Add(this.tdbTests);
            this.tbTestDef.Location = new System.Drawing.Point(4, 22);
            this.tbTestDef.Name = "tbTestDef";
            this.tbTestDef.Padding = new System.Windows.Forms.Padding(3);
            this.tbTestDef.Size = new System.Drawing.Size(409, 152);
            this.tbTestDef.TabIndex = 1;
            this.tbTestDef.Text = "Test Definition";
            this.tbTestDef.UseVisualStyleBackColor = true;
            // 
            // tdbTests
            // 
            this.tdbTests.AllowUserToResizeRows = false;
            this.tdbTests.AutoGenerateColumns = false;
            dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.tdbTests.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle9;
            this.tdbTests.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colTest,
            this.colTestResult,
            this.colStat,
            this.colPlot,
            this.colFailCheck,
            this.colFailDelta,
            this.colFailMin,
            this.ColFailMax,
            this.colShowPercent});
            this.tdbTests.DataSource = this.TestsArEBindingSource;
            this.tdbTests.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tdbTests.Location = new System.Drawing.Point(3, 3);
            this.tdbTests.Name = "tdbTests";
            dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.tdbTests.RowHeadersDefaultCellStyle = dataGridViewCellStyle10;
            this.tdbTests.RowHeadersWidth = 25;
            this.tdbTests.Size = new System.Drawing.Size(403, 146);
            this.tdbTests.TabIndex = 31;
            this.tdbTests.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.tdbTests_DataError);
            this.tdbTests.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.tdbTests_EditingControlShowing);
            // 
            // colTest
            // 
            this.colTest.DataPropertyName = "TestKey";
            this.colTest.DisplayStyleForCurrentCellOnly = true;
            this.colTest.HeaderText = "Test";
            this.colTest.Name = "colTest";
            this.colTest.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // colTestResult
            // 
            this.colTestResult.DataPropertyName = "Result";
            this.colTestResult.HeaderText = "Result";
            this.colTestResult.Name = "colTestResult";
            this.colTestResult.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colTestResult.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // colStat
            // 
            this.colStat.DataPropertyName = "Stat";
            this.colStat.DisplayStyleForCurrentCellOnly = true;
            this.colStat.HeaderText = "Stat";
            this.colStat.Name = "colStat";
            this.colStat.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colStat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.colStat.Width = 55;
            // 
            // colPlot
            // 
            this.colPlot.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.colPlot.DataPropertyName = "Plot";
            this.colPlot.HeaderText = "Plot";
            this.colPlot.Name = "colPlot";
            this.colPlot.Width = 31;
            // 
            // colFailCheck
            // 
            this.colFailCheck.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.colFailCheck.DataPropertyName = "Check";
            this.colFailCheck.HeaderText = "Check";
            this.colFailCheck.Name = "colFailCheck";
            this.colFailCheck.Width = 44;
            // 
            // colFailDelta
            // 
            this.colFailDelta.DataPropertyName = "Delta";
            this.colFailDelta.HeaderText = "Delta";
            this.colFailDelta.Name = "colFailDelta";
            // 
            // colFailMin
            // 
            this.colFailMin.DataPropertyName = "Min";
            this.colFailMin.HeaderText = "Min";
            this.colFailMin.Name = "colFailMin";
            // 
            // ColFailMax
            // 
            this.ColFailMax.DataPropertyName = "max";
            this.ColFailMax.HeaderText = "max";
            this.ColFailMax.Name = "ColFailMax";
            // 
            // colShowPercent
            // 
            this.colShowPercent.DataPropertyName = "ShowPerCent";
            this.colShowPercent.HeaderText = "Show%";
            this.colShowPercent.Name = "colShowPercent";
            this.colShowPercent.Width = 48;
            // 
            // TestsArEBindingSource
            // 
            this.TestsArEBindingSource.DataSource = typeof(global::x12TestsApp.Application.TestsArE);
            // 
            // tbElapsed
            // 
            this.tbElapsed.Controls.Add(this.lblETA);
            this.tbElapsed.Controls.Add(this._lblElapsedTime_0);
            this.tbElapsed.Controls.Add(this._lblElapsedTime_1);
            this.tbElapsed.Controls.Add(this.lblPartID);
            this.tbElapsed.Controls.Add(this.lblEstimatedEnd);
            this.tbElapsed.Controls.Add(this.lblHead);
            this.tbElapsed.Controls.Add(this._lblHeadNum_1);
            this.tbElapsed.Controls.Add(this._lblHeadNum_0);
            this.tbElapsed.Controls.Add(this.lblNextTest);
            this.tbElapsed.Controls.Add(this.lblNextTestIn);
            this.tbElapsed.Location = new System.Drawing.Point(4, 22);
            this.tbElapsed.Name = "tbElapsed";
            this.tbElapsed.Padding = new System.Windows.Forms.Padding(3);
            this.tbElapsed.Size = new System.Drawing.Size(409, 152);
            this.tbElapsed.TabIndex = 2;
            this.tbElapsed.Text = "Elapsed Time";
            this.tbElapsed.UseVisualStyleBackColor = true;
            // 
            // lblETA
            // 
            this.lblETA.BackColor = System.Drawing.SystemColors.Window;
            this.lblETA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblETA.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblETA.Location = new System.Drawing.Point(115, 3);
            this.lblETA.Name = "lblETA";
            this.lblETA.Size = new System.Drawing.Size(282, 19);
            this.lblETA.TabIndex = 45;
            this.lblETA.Text = "Unknown";
            this.lblETA.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // _lblElapsedTime_0
            // 
            this._lblElapsedTime_0.AutoSize = true;
            this._lblElapsedTime_0.ForeColor = System.Drawing.SystemColors.ControlText;
            this._lblElapsedTime_0.Location = new System.Drawing.Point(6, 24);
            this._lblElapsedTime_0.Name = "_lblElapsedTime_0";
            this._lblElapsedTime_0.Size = new System.Drawing.Size(103, 13);
            this._lblElapsedTime_0.TabIndex = 32;
            this._lblElapsedTime_0.Text = "Elapsed Stress Time";
            // 
            // _lblElapsedTime_1
            // 
            this._lblElapsedTime_1.BackColor = System.Drawing.SystemColors.Window;
            this._lblElapsedTime_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._lblElapsedTime_1.ForeColor = System.Drawing.SystemColors.WindowText;
            this._lblElapsedTime_1.Location = new System.Drawing.Point(115, 22);
            this._lblElapsedTime_1.Name = "_lblElapsedTime_1";
            this._lblElapsedTime_1.Size = new System.Drawing.Size(139, 19);
            this._lblElapsedTime_1.TabIndex = 33;
            this._lblElapsedTime_1.Text = "0";
            this._lblElapsedTime_1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // lblPartID
            // 
            this.lblPartID.AutoSize = true;
            this.lblPartID.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblPartID.Location = new System.Drawing.Point(69, 80);
            this.lblPartID.Name = "lblPartID";
            this.lblPartID.Size = new System.Drawing.Size(40, 13);
            this.lblPartID.TabIndex = 34;
            this.lblPartID.Text = "Part ID";
            // 
            // lblEstimatedEnd
            // 
            this.lblEstimatedEnd.AutoSize = true;
            this.lblEstimatedEnd.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblEstimatedEnd.Location = new System.Drawing.Point(6, 5);
            this.lblEstimatedEnd.Name = "lblEstimatedEnd";
            this.lblEstimatedEnd.Size = new System.Drawing.Size(103, 13);
            this.lblEstimatedEnd.TabIndex = 46;
            this.lblEstimatedEnd.Text = "Est Completion Date";
            // 
            // lblHead
            // 
            this.lblHead.AutoSize = true;
            this.lblHead.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblHead.Location = new System.Drawing.Point(76, 62);
            this.lblHead.Name = "lblHead";
            this.lblHead.Size = new System.Drawing.Size(33, 13);
            this.lblHead.TabIndex = 35;
            this.lblHead.Text = "Head";
            // 
            // _lblHeadNum_1
            // 
            this._lblHeadNum_1.BackColor = System.Drawing.SystemColors.Window;
            this._lblHeadNum_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._lblHeadNum_1.ForeColor = System.Drawing.SystemColors.WindowText;
            this._lblHeadNum_1.Location = new System.Drawing.Point(115, 79);
            this._lblHeadNum_1.Name = "_lblHeadNum_1";
            this._lblHeadNum_1.Size = new System.Drawing.Size(189, 19);
            this._lblHeadNum_1.TabIndex = 41;
            this.ToolTip1.SetToolTip(this._lblHeadNum_1, "PART ID");
            // 
            // _lblHeadNum_0
            // 
            this._lblHeadNum_0.BackColor = System.Drawing.SystemColors.Window;
            this._lblHeadNum_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._lblHeadNum_0.ForeColor = System.Drawing.SystemColors.WindowText;
            this._lblHeadNum_0.Location = new System.Drawing.Point(115, 60);
            this._lblHeadNum_0.Name = "_lblHeadNum_0";
            this._lblHeadNum_0.Size = new System.Drawing.Size(97, 19);
            this._lblHeadNum_0.TabIndex = 42;
            this.ToolTip1.SetToolTip(this._lblHeadNum_0, "HEAD Number");
            // 
            // lblNextTest
            // 
            this.lblNextTest.AutoSize = true;
            this.lblNextTest.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblNextTest.Location = new System.Drawing.Point(45, 43);
            this.lblNextTest.Name = "lblNextTest";
            this.lblNextTest.Size = new System.Drawing.Size(64, 13);
            this.lblNextTest.TabIndex = 44;
            this.lblNextTest.Text = "Next Test in";
            // 
            // lblNextTestIn
            // 
            this.lblNextTestIn.BackColor = System.Drawing.SystemColors.Window;
            this.lblNextTestIn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblNextTestIn.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblNextTestIn.Location = new System.Drawing.Point(115, 41);
            this.lblNextTestIn.Name = "lblNextTestIn";
            this.lblNextTestIn.Size = new System.Drawing.Size(139, 19);
            this.lblNextTestIn.TabIndex = 43;
            this.lblNextTestIn.Text = "Unknown";
            this.lblNextTestIn.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // btnClearResults
            // 
            this.btnClearResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnClearResults.Location = new System.Drawing.Point(3, 3);
            this.btnClearResults.Name = "btnClearResults";
            this.btnClearResults.Size = new System.Drawing.Size(197, 24);
            this.btnClearResults.TabIndex = 10;
            this.btnClearResults.Text = "Clear Results";
            this.btnClearResults.UseVisualStyleBackColor = true;
            this.btnClearResults.Click += new System.EventHandler(this.btnClearResults_Click);
            // 
            // btnReset
            // 
            this.btnReset.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnReset.Location = new System.Drawing.Point(206, 3);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new System.Drawing.Size(197, 24);
            this.btnReset.TabIndex = 12;
            this.btnReset.Text = "Reset Plot";
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
            // 
            // tbChartButtons
            // 
            this.tbChartButtons.AutoSize = true;
            this.tbChartButtons.ColumnCount = 3;
            this.tbChartButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tbChartButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tbChartButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tbChartButtons.Controls.Add(this.btnShowAll, 2, 0);
            this.tbChartButtons.Controls.Add(this.btnReset, 1, 0);
            this.tbChartButtons.Controls.Add(this.btnClearResults, 0, 0);
            this.tbChartButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tbChartButtons.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tbChartButtons.Location = new System.Drawing.Point(0, 661);
            this.tbChartButtons.Margin = new System.Windows.Forms.Padding(0);
            this.tbChartButtons.Name = "tbChartButtons";
            this.tbChartButtons.RowCount = 1;
            this.tbChartButtons.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tbChartButtons.Size = new System.Drawing.Size(609, 30);
            this.tbChartButtons.TabIndex = 1;
            // 
            // grdInfo
            // 
            this.grdInfo.AllowDrop = true;
            this.grdInfo.AllowUserToAddRows = false;
            this.grdInfo.AllowUserToResizeRows = false;
            this.grdInfo.AutoGenerateColumns = false;
            dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdInfo.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle11;
            this.grdInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdInfo.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.headDataGridViewTextBoxColumn,
            this.Channel,
            this.testTimeDataGridViewTextBoxColumn,
            this.gradeDataGridViewTextBoxColumn,
            this.datecolDataGridViewTextBoxColumn,
            this.timeColDataGridViewTextBoxColumn,
            this.failCodeDataGridViewTextBoxColumn,
            this.partIDDataGridViewTextBoxColumn,
            this.commentsDataGridViewTextBoxColumn,
            this.operatorIDDataGridViewTextBoxColumn,
            this.testerIDDataGridViewTextBoxColumn,
            this.specIDDataGridViewTextBoxColumn,
            this.lotIDDataGridViewTextBoxColumn,
            this.testNameDataGridViewTextBoxColumn,
            this.dataReferenceDataGridViewTextBoxColumn,
            this.partRefDataGridViewTextBoxColumn,
            this.cyclesDataGridViewTextBoxColumn});
            this.grdInfo.DataSource = this.ClsTestResultBindingSource;
            this.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdInfo.Location = new System.Drawing.Point(0, 0);
            this.grdInfo.Margin = new System.Windows.Forms.Padding(0);
            this.grdInfo.Name = "grdInfo";
            this.grdInfo.ReadOnly = true;
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.grdInfo.RowHeadersDefaultCellStyle = dataGridViewCellStyle12;
            this.grdInfo.RowHeadersWidth = 22;
            this.grdInfo.RowTemplate.Height = 18;
            this.grdInfo.RowTemplate.ReadOnly = true;
            this.grdInfo.Size = new System.Drawing.Size(609, 73);
            this.grdInfo.TabIndex = 1;
            this.grdInfo.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.grdInfo_DataError);
            this.grdInfo.DragDrop += new System.Windows.Forms.DragEventHandler(this.grdInfo_DragDrop);
            this.grdInfo.DragEnter += new System.Windows.Forms.DragEventHandler(this.grdInfo_DragEnter);
            this.grdInfo.DragOver += new System.Windows.Forms.DragEventHandler(this.grdInfo_DragOver);
            this.grdInfo.MouseMove += new System.Windows.Forms.MouseEventHandler(this.grdInfo_MouseMove);
            // 
            // headDataGridViewTextBoxColumn
            // 
            this.headDataGridViewTextBoxColumn.DataPropertyName = "Head";
            this.headDataGridViewTextBoxColumn.HeaderText = "Head";
            this.headDataGridViewTextBoxColumn.Name = "headDataGridViewTextBoxColumn";
            this.headDataGridViewTextBoxColumn.ReadOnly = true;
            this.headDataGridViewTextBoxColumn.Width = 55;
            // 
            // Channel
            // 
            this.Channel.DataPropertyName = "Channel";
            this.Channel.HeaderText = "Channel";
            this.Channel.Name = "Channel";
            this.Channel.ReadOnly = true;
            this.Channel.Width = 55;
            // 
            // testTimeDataGridViewTextBoxColumn
            // 
            this.testTimeDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.testTimeDataGridViewTextBoxColumn.DataPropertyName = "TestTime";
            this.testTimeDataGridViewTextBoxColumn.HeaderText = "Test Time (s)";
            this.testTimeDataGridViewTextBoxColumn.Name = "testTimeDataGridViewTextBoxColumn";
            this.testTimeDataGridViewTextBoxColumn.ReadOnly = true;
            this.testTimeDataGridViewTextBoxColumn.Width = 93;
            // 
            // gradeDataGridViewTextBoxColumn
            // 
            this.gradeDataGridViewTextBoxColumn.DataPropertyName = "Grade";
            this.gradeDataGridViewTextBoxColumn.HeaderText = "Grade";
            this.gradeDataGridViewTextBoxColumn.Name = "gradeDataGridViewTextBoxColumn";
            this.gradeDataGridViewTextBoxColumn.ReadOnly = true;
            this.gradeDataGridViewTextBoxColumn.Width = 75;
            // 
            // datecolDataGridViewTextBoxColumn
            // 
            this.datecolDataGridViewTextBoxColumn.DataPropertyName = "Datecol";
            this.datecolDataGridViewTextBoxColumn.HeaderText = "Date";
            this.datecolDataGridViewTextBoxColumn.Name = "datecolDataGridViewTextBoxColumn";
            this.datecolDataGridViewTextBoxColumn.ReadOnly = true;
            this.datecolDataGridViewTextBoxColumn.Width = 75;
            // 
            // timeColDataGridViewTextBoxColumn
            // 
            this.timeColDataGridViewTextBoxColumn.DataPropertyName = "TimeCol";
            this.timeColDataGridViewTextBoxColumn.HeaderText = "Time";
            this.timeColDataGridViewTextBoxColumn.Name = "timeColDataGridViewTextBoxColumn";
            this.timeColDataGridViewTextBoxColumn.ReadOnly = true;
            this.timeColDataGridViewTextBoxColumn.Width = 75;
            // 
            // failCodeDataGridViewTextBoxColumn
            // 
            this.failCodeDataGridViewTextBoxColumn.DataPropertyName = "FailCode";
            this.failCodeDataGridViewTextBoxColumn.HeaderText = "FailCode";
            this.failCodeDataGridViewTextBoxColumn.Name = "failCodeDataGridViewTextBoxColumn";
            this.failCodeDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // partIDDataGridViewTextBoxColumn
            // 
            this.partIDDataGridViewTextBoxColumn.DataPropertyName = "PartID";
            this.partIDDataGridViewTextBoxColumn.HeaderText = "PartID";
            this.partIDDataGridViewTextBoxColumn.Name = "partIDDataGridViewTextBoxColumn";
            this.partIDDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // commentsDataGridViewTextBoxColumn
            // 
            this.commentsDataGridViewTextBoxColumn.DataPropertyName = "Comments";
            this.commentsDataGridViewTextBoxColumn.HeaderText = "Comments";
            this.commentsDataGridViewTextBoxColumn.Name = "commentsDataGridViewTextBoxColumn";
            this.commentsDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // operatorIDDataGridViewTextBoxColumn
            // 
            this.operatorIDDataGridViewTextBoxColumn.DataPropertyName = "OperatorID";
            this.operatorIDDataGridViewTextBoxColumn.HeaderText = "OperatorID";
            this.operatorIDDataGridViewTextBoxColumn.Name = "operatorIDDataGridViewTextBoxColumn";
            this.operatorIDDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // testerIDDataGridViewTextBoxColumn
            // 
            this.testerIDDataGridViewTextBoxColumn.DataPropertyName = "TesterID";
            this.testerIDDataGridViewTextBoxColumn.HeaderText = "TesterID";
            this.testerIDDataGridViewTextBoxColumn.Name = "testerIDDataGridViewTextBoxColumn";
            this.testerIDDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // specIDDataGridViewTextBoxColumn
            // 
            this.specIDDataGridViewTextBoxColumn.DataPropertyName = "SpecID";
            this.specIDDataGridViewTextBoxColumn.HeaderText = "SpecID";
            this.specIDDataGridViewTextBoxColumn.Name = "specIDDataGridViewTextBoxColumn";
            this.specIDDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // lotIDDataGridViewTextBoxColumn
            // 
            this.lotIDDataGridViewTextBoxColumn.DataPropertyName = "LotID";
            this.lotIDDataGridViewTextBoxColumn.HeaderText = "LotID";
            this.lotIDDataGridViewTextBoxColumn.Name = "lotIDDataGridViewTextBoxColumn";
            this.lotIDDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // testNameDataGridViewTextBoxColumn
            // 
            this.testNameDataGridViewTextBoxColumn.DataPropertyName = "TestName";
            this.testNameDataGridViewTextBoxColumn.HeaderText = "TestName";
            this.testNameDataGridViewTextBoxColumn.Name = "testNameDataGridViewTextBoxColumn";
            this.testNameDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // dataReferenceDataGridViewTextBoxColumn
            // 
            this.dataReferenceDataGridViewTextBoxColumn.DataPropertyName = "DataReference";
            this.dataReferenceDataGridViewTextBoxColumn.HeaderText = "DataReference";
            this.dataReferenceDataGridViewTextBoxColumn.Name = "dataReferenceDataGridViewTextBoxColumn";
            this.dataReferenceDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // partRefDataGridViewTextBoxColumn
            // 
            this.partRefDataGridViewTextBoxColumn.DataPropertyName = "PartRef";
            this.partRefDataGridViewTextBoxColumn.HeaderText = "PartRef";
            this.partRefDataGridViewTextBoxColumn.Name = "partRefDataGridViewTextBoxColumn";
            this.partRefDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // cyclesDataGridViewTextBoxColumn
            // 
            this.cyclesDataGridViewTextBoxColumn.DataPropertyName = "Cycles";
            this.cyclesDataGridViewTextBoxColumn.HeaderText = "Cycles";
            this.cyclesDataGridViewTextBoxColumn.Name = "cyclesDataGridViewTextBoxColumn";
            this.cyclesDataGridViewTextBoxColumn.ReadOnly = true;
            // 
            // ClsTestResultBindingSource
            // 
            this.ClsTestResultBindingSource.DataSource = typeof(Quasi97.ResultNet);
            // 
            // pnlInfoPlot
            // 
            this.pnlInfoPlot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlInfoPlot.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlInfoPlot.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.pnlInfoPlot.Location = new System.Drawing.Point(0, 0);
            this.pnlInfoPlot.Name = "pnlInfoPlot";
            this.pnlInfoPlot.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // pnlInfoPlot.Panel1
            // 
            this.pnlInfoPlot.Panel1.BackColor = System.Drawing.SystemColors.Control;
            this.pnlInfoPlot.Panel1.Controls.Add(this.grdInfo);
            this.pnlInfoPlot.Panel1MinSize = 75;
            // 
            // pnlInfoPlot.Panel2
            // 
            this.pnlInfoPlot.Panel2.BackColor = System.Drawing.SystemColors.Control;
            this.pnlInfoPlot.Panel2.Controls.Add(this.grfdata);
            this.pnlInfoPlot.Panel2.Controls.Add(this.tbChartButtons);
            this.pnlInfoPlot.Size = new System.Drawing.Size(611, 772);
            this.pnlInfoPlot.SplitterDistance = 75;
            this.pnlInfoPlot.TabIndex = 0;
            // 
            // pnlMain
            // 
            this.pnlMain.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.pnlMain.Location = new System.Drawing.Point(0, 0);
            this.pnlMain.Name = "pnlMain";
            // 
            // pnlMain.Panel1
            // 
            this.pnlMain.Panel1.Controls.Add(this.pnlInfoPlot);
            // 
            // pnlMain.Panel2
            // 
            this.pnlMain.Panel2.Controls.Add(this.pnlParamResult);
            this.pnlMain.Size = new System.Drawing.Size(1034, 772);
            this.pnlMain.SplitterDistance = 611;
            this.pnlMain.TabIndex = 55;
            // 
            // SpinButton2
            // 
            this.SpinButton2.Location = new System.Drawing.Point(906, 2413);
            this.SpinButton2.Name = "SpinButton2";
            this.SpinButton2.Size = new System.Drawing.Size(43, 19);
            this.SpinButton2.TabIndex = 54;
            // 
            // SpinButton1
            // 
            this.SpinButton1.Location = new System.Drawing.Point(906, 2395);
            this.SpinButton1.Name = "SpinButton1";
            this.SpinButton1.Size = new System.Drawing.Size(43, 19);
            this.SpinButton1.TabIndex = 53;
            // 
            // tmrUpdateETA
            // 
            this.tmrUpdateETA.Interval = 1000;
            this.tmrUpdateETA.Tick += new System.EventHandler(this.Timer1_Tick);
            // 
            // clsDGVSuggestColumn1
            // 
            this.clsDGVSuggestColumn1.DataPropertyName = "Result";
            this.clsDGVSuggestColumn1.HeaderText = "Result";
            this.clsDGVSuggestColumn1.Name = "clsDGVSuggestColumn1";
            this.clsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.clsDGVSuggestColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // ucLifeCycle
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.SpinButton2);
            this.Controls.Add(this.SpinButton1);
            this.Name = "ucLifeCycle";
            this.Size = new System.Drawing.Size(1034, 772);
            this.Load += new System.EventHandler(this.frmLifeStress_Load);
            this.Disposed += new System.EventHandler(this.frmLifeStress_Disposed);
            this.contextMenuParams.ResumeLayout(false);
            this.tbResults.ResumeLayout(false);
            this.tbResStats.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdStats)).EndInit();
            this.tbResdata.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdResults)).EndInit();
            this.tbResParams.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdResultParams)).EndInit();
            this.tbResGrades.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdGrades)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TestGradeTypeBindingSource)).EndInit();
            this.pnlParamResult.Panel1.ResumeLayout(false);
            this.pnlParamResult.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pnlParamResult)).EndInit();
            this.pnlParamResult.ResumeLayout(false);
            this.pnlTestParams.Panel1.ResumeLayout(false);
            this.pnlTestParams.Panel1.PerformLayout();
            this.pnlTestParams.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pnlTestParams)).EndInit();
            this.pnlTestParams.ResumeLayout(false);
            this.tabCtrlParams.ResumeLayout(false);
            this.tbStressSeq.ResumeLayout(false);
            this.tbStressSeq.PerformLayout();
            this.tbTestDef.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tdbTests)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TestsArEBindingSource)).EndInit();
            this.tbElapsed.ResumeLayout(false);
            this.tbElapsed.PerformLayout();
            this.tbChartButtons.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdInfo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ClsTestResultBindingSource)).EndInit();
            this.pnlInfoPlot.Panel1.ResumeLayout(false);
            this.pnlInfoPlot.Panel2.ResumeLayout(false);
            this.pnlInfoPlot.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlInfoPlot)).EndInit();
            this.pnlInfoPlot.ResumeLayout(false);
            this.pnlMain.Panel1.ResumeLayout(false);
            this.pnlMain.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).EndInit();
            this.pnlMain.ResumeLayout(false);
            this.ResumeLayout(false);

		}
	}
}
