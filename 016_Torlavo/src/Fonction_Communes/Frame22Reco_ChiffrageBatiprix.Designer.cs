using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;
using Serilog;
using Microsoft.Web.WebView2.Core;

namespace Torlavo.Fonction_Communes
{
    [DesignerGenerated()]
    public class Frame22Reco_ChiffrageBatiprix : Form
    {
        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }

        internal virtual VIBlend.WinForms.Controls.vButton BtnExportChiffrageBatiprix { get; set; }

        internal virtual Microsoft.Web.WebView2.WinForms.WebView2 WebView2Batiprix { get; set; }

        internal virtual Label lblContactBatiprix { get; set; }

        internal virtual LinkLabel LinkLblPageDeContactBatiprix { get; set; }

        internal virtual vButton btnFermer { get; set; }

        internal virtual vButton btnURLBatiprix { get; set; }

        public string _numeroDossier;

        internal C_Reponse_ExportSelection exportChiffrage;
        public List<C_Detail_Chiffrage_Batiprix> detailChiffrageList;
        private string _propUrlBatiprix;

        private string propUrlBatiprix
        {
            get
            {
                return _propUrlBatiprix;
            }
            set
            {
                if (_propUrlBatiprix != value)
                {
                    _propUrlBatiprix = value;
                }
            }
        }

        public Frame22Reco_ChiffrageBatiprix()
        {
        }
        private bool _ensure = true;
        private static Frame22Reco_ChiffrageBatiprix _instance;
        public static Frame22Reco_ChiffrageBatiprix GetInstance()
        {
            return _instance;
        }

        // EXPORT

        private void BtnExportChiffrageBatiprix_MouseUp(object sender, MouseEventArgs e)
        {
        }

        private void btnFermer_Click(object sender, EventArgs e)
        {
        }

        public void LoadBatiprixPage(string urlBatiprix)
        {
            propUrlBatiprix = urlBatiprix;
            WebView2Batiprix.Visible = true;
            WebView2Batiprix.CoreWebView2InitializationCompleted += WebBrowserComponent_CoreWebView2InitializationCompleted;
            WebView2Batiprix.EnsureCoreWebView2Async(null);
        }

        private void WebBrowserComponent_CoreWebView2InitializationCompleted(object sender, CoreWebView2InitializationCompletedEventArgs e)
        {
            WebView2Batiprix.Source = new Uri(propUrlBatiprix);
        }

        private void LinkLblPageDeContactBatiprix_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
        }

        private void btnURLBatiprix_Click(object sender, EventArgs e)
        {
        }

        private async void Frame22Reco_ChiffrageBatiprix_Load(object sender, EventArgs e)
        {
        }
    }
}
