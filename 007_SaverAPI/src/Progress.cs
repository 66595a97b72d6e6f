/*
 * Shows a fixed dialog that reads all data from a device on a BackgroundWorker and reports
 * progress while it runs. The constructor wires the worker events and puts the button in Cancel
 * mode. The Shown event starts the worker, and DoWork hands the work to the device's
 * GetAllDataAsynch. The completion handler stores the result object and lost count and switches
 * the button to Close mode. The caller reads GetDataReadResult and GetDataEvtCntResult after the
 * dialog closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace SaverAPI
{
    class Progress : Form
    {
        /// <summary>
        /// The button's Tag holds this mode: Cancel asks the worker to stop, and Close ends the
        /// dialog with the stored result.
        /// </summary>
        enum ExitButtonMode { Cancel, Close };

        private IContainer components;
        private ProgressBar prgStatus;
        private Label lblStatus;
        private Button btnExit;

        private BackgroundWorker bgw { get; set; }
        private GalletroDevice device { get; set; }
        private object retval { get; set; }
        private int retCnts { get; set; }

        #region UI Event Handlers
        internal void BGW_OnWork(object sender, DoWorkEventArgs args)
        {
            ((BackgroundWorkerParameters)args.Argument).GetDevice().GetAllDataAsynch(args);
        }

        internal void BGW_OnProgress(object sender, ProgressChangedEventArgs args)
        {
            // ProgressBar.Value throws outside its default 0 to 100 range, so the value is
            // clamped: 150 becomes 100 and -5 becomes 0.
            if (args.ProgressPercentage >= 0 && args.ProgressPercentage <= 100) prgStatus.Value = args.ProgressPercentage;
            else
                if (args.ProgressPercentage < 0) prgStatus.Value = 0;
                else prgStatus.Value = 100;

            if (args.UserState != null) lblStatus.Text = args.UserState.ToString();
            else lblStatus.Text = "";

            Refresh();
        }

        internal void BGW_OnComplete(object sender, RunWorkerCompletedEventArgs args)
        {
            // Reset first, so a cancelled or failed run leaves the getters returning null and 0.
            retval = null;

            retCnts = 0;

            btnExit.Text = "Close";
            btnExit.Tag = ExitButtonMode.Close;

            // The button is already in Close mode here, so calling its click handler sets
            // DialogResult to Cancel and closes the dialog; on error the dialog stays open so the
            // message can be read.
            if (args.Cancelled)
            {
                UpdateUIStatus(0, "CANCELLED: Reading back data was cancelled!");
                result = DialogResult.Cancel;
                btnExit_Click(this, null);
                return;
            }
            else if (args.Error != null)
            {
                UpdateUIStatus(0, String.Format("FAIL: A(n) {0} error occurred while reading back data!", args.Error.Message));
                result = DialogResult.Abort;
                return;
            }
            else
            {
                string msg;

                if (args.Result != null)
                {
                    //bgw report a generic success message
                    msg = "SUCCESS: Reading data complete!";

                    //status messages delimited by comma with no terminator
                    String comma = String.Empty;

                    retval = ((ASyncReadResultObject)args.Result).GetResultObject();

                    //step through the result count objects
                    foreach (ResultCount item in ((ASyncReadResultObject)args.Result).GetCounts())
                    {
                        // Counts (3, "a") and (5, "b") give "SUCCESS: Reading data complete! 3 a,
                        // 5 b", because the first item has no comma before it.
                        msg += String.Format("{0} {1} {2}", comma, item.GetCount(), item.GetDesc());
                        comma = ",";
                    }

                    //retrieve the result object
                    retval = ((ASyncReadResultObject)args.Result).GetResultObject();

                    //retrieve the number of cycles that were lost during download
                    retCnts = ((ASyncReadResultObject)args.Result).GetLostCount();
                }
                else msg = "Error: Unable to retrieve data!";

                // A null result still shows 100 percent and sets OK; only the message tells the
                // difference.
                UpdateUIStatus(100, msg);

                result = DialogResult.OK;
            }
        }
        #endregion

        #region UI Component Event Handlers
        private void btnExit_Click(object sender, EventArgs e)
        {
            if ((ExitButtonMode)btnExit.Tag == ExitButtonMode.Cancel) bgw.CancelAsync();
            else DialogResult = result;
        }

        private void Progress_Shown(object sender, EventArgs e)
        {
            BackgroundWorkerParameters args = new BackgroundWorkerParameters(bgw, device);

            // The worker starts on Shown rather than in the constructor, so the form is visible
            // before progress events reach it.
            bgw.RunWorkerAsync(args);
        }
        #endregion

        #region Helpers
        private void UpdateUIStatus(int pct, String msg)
        {
            lblStatus.Text = msg;
            prgStatus.Value = pct;
            prgStatus.Refresh();
            Refresh();
        }
        #endregion

        /// <summary>
        /// Stays Cancel unless the worker completes, so closing before completion reports Cancel.
        /// </summary>
        private DialogResult result = DialogResult.Cancel;

        public Progress(GalletroDevice caller)
        {
            InitializeComponent();

            device = caller;

            bgw = new BackgroundWorker();

            bgw.WorkerReportsProgress = true;
            bgw.WorkerSupportsCancellation = true;

            bgw.DoWork += BGW_OnWork;
            bgw.RunWorkerCompleted += BGW_OnComplete;
            bgw.ProgressChanged += BGW_OnProgress;

            btnExit.Text = "Cancel";
            btnExit.Tag = ExitButtonMode.Cancel;
        }

        /// <summary>
        /// Holds a value only after a completed run with a non-null result.
        /// </summary>
        internal object GetDataReadResult()
        {
            return retval;
        }

        internal int GetDataEvtCntResult()
        {
            return retCnts;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// ControlBox is off, so the button is the only way to close the dialog.
        /// </summary>
        private void InitializeComponent()
        {
            prgStatus = new ProgressBar();
            lblStatus = new Label();
            btnExit = new Button();
            SuspendLayout();

            prgStatus.Location = new Point(15, 65);
            prgStatus.MarqueeAnimationSpeed = 10;
            prgStatus.Name = "prgStatus";
            prgStatus.Size = new Size(450, 21);
            prgStatus.TabIndex = 0;

            lblStatus.BorderStyle = BorderStyle.FixedSingle;
            lblStatus.Font = new Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            lblStatus.Location = new Point(15, 25);
            lblStatus.Name = "lblStatus";
            lblStatus.Size = new Size(450, 21);
            lblStatus.TabIndex = 1;
            lblStatus.Text = "Status: ";
            lblStatus.TextAlign = ContentAlignment.MiddleLeft;

            btnExit.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, 0);
            btnExit.Location = new Point(186, 109);
            btnExit.Name = "btnExit";
            btnExit.Size = new Size(111, 31);
            btnExit.TabIndex = 2;
            btnExit.Text = "Cancel";
            btnExit.UseVisualStyleBackColor = true;
            btnExit.Click += btnExit_Click;

            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(484, 161);
            ControlBox = false;
            Controls.Add(btnExit);
            Controls.Add(lblStatus);
            Controls.Add(prgStatus);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "Progress";
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Reading Data From Saver Device...";
            Shown += Progress_Shown;
            ResumeLayout(false);
        }
    }
}
