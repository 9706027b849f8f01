using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TORTEZA.FileSystemUIComponent.View
{
    public class Splash : Form
    {

        System.Windows.Forms.Timer m_objTimer = null;
        Boolean fadeIn = true, fadeOut = false;
        private System.ComponentModel.IContainer components;
        #region METHOD: Constructor for Splash class
        /****************************************************************************************
         * NAME: Splash
         * DESCRIPTION: This constructor does the initialization of this instance
         * of Splash class.
         *****************************************************************************************/
        public Splash()
        {
            m_objTimer = new System.Windows.Forms.Timer();
            // Borderless, and starting at half opacity means the fade-in covers only the 0.5 to
            // 1.0 range.
            this.FormBorderStyle =   System.Windows.Forms.FormBorderStyle.None;
            this.Opacity = 0.5;

            InitializeComponent();
            // The timer is started from the constructor, so the fade begins as soon as the form is
            // built, before it is shown.
            SetAndStartTimer();
            Common objCommon = new Common();
        }


        #endregion

        #region FUNCTION: LogError

        /***************************************************************
        '** NAME: LogError
        '** DESCRIPTION: This function will be called to log error
        '***************************************************************/
        private void LogError(Exception p_objExc)
        {
            if (p_objExc != null)
            {
                Common.LogFile.Error(p_objExc.Message);
                Common.LogFile.Error(p_objExc.StackTrace);
            }
        }

        #endregion

        #region FUNCTION: SetAndStartTimer
        /****************************************************************************************
         * NAME: SetAndStartTimer
         * DESCRIPTION: This function will be used to initialize and start the timer.
         * INPUT: NONE
         * OUTPUT: NONE
         *****************************************************************************************/
        private void SetAndStartTimer()
        {
            try
            {
                // At 0.02 per 60 ms tick, fading in from 0.5 takes about 25 ticks (1.5 s) and
                // fading out from 1.0 takes about 50 ticks (3 s).
                m_objTimer.Interval = 60;
                // Windows Forms timers tick on the UI thread, so m_objTimer_Tick can change Opacity and
                // close the form without marshalling.
                m_objTimer.Tick += new System.EventHandler(this.m_objTimer_Tick);
                m_objTimer.Start();
            }
            catch (Exception p_objExc)
            {
                LogError(p_objExc);
            }
        }
        #endregion

        #region FUNCTION: m_objTimer_Tick
        /*********************************************************************************************
         * NAME: m_objTimer_Tick
         * DESCRIPTION: This function will be called each 60ms Tick for
         * fading in and then fading out the view of Splash form.
         * INPUT: sender, e
         * OUTPUT: NONE
         **********************************************************************************************/
        private void m_objTimer_Tick(object sender, EventArgs e)
        {
            try
            {
                if (fadeIn)
                {
                    // Opacity is held by Windows Forms in the range 0.0 to 1.0, so this test ends
                    // the fade-in once the value reaches 1.0.
                    if (this.Opacity < 1.0)
                    {
                        this.Opacity += 0.02;
                    }
                    else
                    {
                        // Fade-in and fade-out run in sequence. When both flags are false, the
                        // block below stops the timer and closes the form.
                        fadeIn = false;
                        fadeOut = true;
                    }

                }
                else if (fadeOut)
                {
                    if (this.Opacity > 0.0)
                    {

                        this.Opacity -= 0.02;
                    }
                    else
                    {
                        fadeOut = false;                        
                    }
                }

                if ((!fadeIn) && (!fadeOut))
                {
                    // The timer is stopped before Close so no further tick runs against a closing
                    // form.
                    m_objTimer.Stop();
                    this.Close();
                }


            }
            catch (Exception p_objExc)
            {
                // Errors are logged and swallowed. If a tick keeps failing, the timer keeps
                // running and the form stays open.
                LogError(p_objExc);
            }

        }

        #endregion

        #region FUNCTION: Dispose
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form Designer generated code


        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Splash));
            this.SuspendLayout();
            // 
            // Splash
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = global::TORTEZA.FileSystemUIComponent.Properties.Resources.Splash1;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(347, 179);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Splash";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Splash";
            this.ResumeLayout(false);

        }


        #endregion
    }
}
