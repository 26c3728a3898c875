/*
 * Shows timing statistics in a grid and writes audit events to the log. On the Button2 click it
 * reads each entry of Module3.Envoi.tab_interne, splits its "Info" text by the shared separator
 * into "name: value" fields, and writes each value into the row given by the entry's "Compteur"
 * and the column whose header matches the name, adding columns as needed. It then appends four
 * summary rows with the count, mean, maximum and minimum of every column after the first. Load,
 * close and Button1 each log the pieces returned by Append_LogTrace_Server. Load sets the parent
 * text and blur snapshot, and close resets them.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Web;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using VIBlend.WinForms.Controls;

namespace Torlavo.Fonction_Communes
{
    internal partial class Frm_Performance : Form
    {
        /// <summary>
        /// Form events are wired here, before InitializeComponent. The grid and button handlers are
        /// attached by the property setters in the designer part while InitializeComponent assigns
        /// the controls.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Frm_Performance()
        {
            this.Load += new EventHandler(this.Frm_Performance_Load);
            this.FormClosed += new FormClosedEventHandler(this.Frm_Performance_FormClosed);
            this.InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Button1_Click(object sender, EventArgs e)
        {
            // The trace text is split on separateur, and the first six characters of each piece
            // are dropped before it is logged with the form caption. Each piece must therefore be
            // at least six characters long for Substring to succeed.
            string[] messageArray = Module3.Envoi.Append_LogTrace_Server("[Frm_Performance] [Button1_Click]").Split(Module3.Envoi.separateur, StringSplitOptions.None);
            int num = messageArray.Length;
            for (int index = 0; index <= num - 1; ++index)
            {
                string message = messageArray[index];
                Module3.DPE.Fn_Enregistre_Evenement("(Audit) : " + message.Substring(6, message.Length - 6) + ": " + this.Text, 0);
            }
        }
        
        
        /// <summary>
        /// Returns the text before the first occurrence of separateur, or all of Str if there is
        /// none. For example, "Duree: 1.5" with ":" gives "Duree". An empty separateur never
        /// matches, so the whole string comes back.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string Extraire_parie_1_champ(string Str, string separateur)
        {
            int pos = -1;
            int lastIndex = Str.Length - 1;
            for (int index = 0; index <= lastIndex; ++index)
            {
                char current = Str[index];
                int length = separateur.Length;
                bool found;
                if (length > 0 && current == separateur[0])
                {
                    if (length == 1)
                        found = true;
                    else
                    {
                        // The candidate is cut to the characters that remain in Str, so a
                        // separator that would run past the end compares shorter and fails to
                        // match instead of overrunning.
                        string candidate = Str.Substring(index, Str.Length - index >= length ? length : Str.Length - index);
                        found = candidate == separateur;
                    }
                }
                else
                    found = false;
                if (found)
                {
                    pos = index;
                    break;
                }
            }

            return pos != -1 ? Str.Substring(0, pos) : Str;
        }

        
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Button2_Click(object sender, EventArgs e)
        {
            // Only the rows are cleared, so columns added by an earlier click stay in place and
            // are matched again by header text.
            this.DataGridView1.Rows.Clear();
            DataGridView DataGridView1 = this.DataGridView1;
            this.DataGridView1.CurrentCell = ((DataGridViewCell)null);
            this.DataGridView1.Dock = DockStyle.Fill;
            this.DataGridView1.ColumnHeadersVisible = true;
            int lastEntry = Module3.Envoi.tab_interne.Count - 1;
            int entryIndex = 0;
            while (entryIndex <= lastEntry)
            {
                string[] strArray = Module3.Envoi.tab_interne[entryIndex]["Info"].Split(Module3.Envoi.separateur, StringSplitOptions.None);
                // Compteur is 1-based. For example, "3" targets row index 2, and blank rows are
                // added until three rows exist. A value of zero or less skips the entry.
                int rowIndex = Conversions.ToInteger(Module3.Envoi.tab_interne[entryIndex]["Compteur"]) - 1;
                if (rowIndex >= 0)
                {
                    while (DataGridView1.Rows.Count <= rowIndex)
                        DataGridView1.Rows.Add();
                    int lastField = strArray.Length - 1;
                    for (int index = 0; index <= lastField; ++index)
                    {
                        // The field name is matched against each column's HeaderText. If no column
                        // matches, Add creates one with that name and header and returns its
                        // index.
                        string Str = this.Extraire_parie_1_champ(strArray[index], ":") + "";
                        int colIndex = 0;
                        while (colIndex < DataGridView1.Columns.Count && DataGridView1.Columns[colIndex].HeaderText != Str)
                            ++colIndex;
                        if (colIndex == DataGridView1.Columns.Count)
                            colIndex = DataGridView1.Columns.Add(Str, Str);

                        // Strings.Mid is 1-based, so IndexOf(":") + 2 starts one character after
                        // the colon. For example, "Duree: 1.5" has the colon at index 5, so Mid
                        // starts at position 7 and yields "1.5". With no colon, IndexOf gives -1,
                        // the start is 1 and the whole field is kept.
                        DataGridView1[colIndex, rowIndex].Value = (object)Strings.Mid(strArray[index], strArray[index].IndexOf(":") + 2, strArray[index].Length);
                    }
                }
                Utils.Set_DataGrid(this.DataGridView1);
                ++entryIndex;
            }

            // The data row count is taken before the four summary rows are added, so the
            // statistics cover only data rows. From the bottom up, the summary rows hold the
            // count, mean, maximum and minimum.
            int dataRowCount = DataGridView1.Rows.Count;
            DataGridView1.Rows.Add(4);
            DataGridView1[0, DataGridView1.Rows.Count - 1].Value = (object)"Nbr fois Utilisé";
            DataGridView1[0, DataGridView1.Rows.Count - 2].Value = (object)"Durée Moyenne";
            DataGridView1[0, DataGridView1.Rows.Count - 3].Value = (object)"Durée Maximale";
            DataGridView1[0, DataGridView1.Rows.Count - 4].Value = (object)"Durée Minimale";
            int col = 1;
            while (col < DataGridView1.ColumnCount)
            {
                int count = 0;
                double minimum = 0.0;
                double maximum = 0.0;
                double total = 0.0;
                for (int index = 0; index < dataRowCount; ++index)
                {
                    object value = DataGridView1[col, index].Value;
                    if (value != null && value.ToString() != "")
                    {
                        double duree = Conversions.ToDouble(value);
                        if (count == 0)
                        {
                            minimum = duree;
                            maximum = duree;
                        }
                        else
                        {
                            if (minimum > duree)
                                minimum = duree;
                            if (maximum < duree)
                                maximum = duree;
                        }
                        total += duree;
                        ++count;
                    }
                }

                // For example, the values 1, 3 and 5 give a count of 3, a mean of 3, a maximum of
                // 5 and a minimum of 1. A column with no values gets zeros in all four rows.
                double moyenne = count > 0 ? total / count : 0.0;
                DataGridView1[col, DataGridView1.Rows.Count - 1].Value = (object)(double)count;
                DataGridView1[col, DataGridView1.Rows.Count - 2].Value = (object)moyenne;
                DataGridView1[col, DataGridView1.Rows.Count - 3].Value = (object)maximum;
                DataGridView1[col, DataGridView1.Rows.Count - 4].Value = (object)minimum;
                // Cells past a threshold get a red background and white text: a mean above 2, a
                // maximum above 20, or a count above 1.
                if (moyenne > 2.0)
                {
                    DataGridView1[col, DataGridView1.Rows.Count - 2].Style.BackColor = Color.FromArgb((int)byte.MaxValue, (int)Byte.MinValue, (int)Byte.MinValue);
                    DataGridView1[col, DataGridView1.Rows.Count - 2].Style.ForeColor = Color.FromArgb((int)byte.MaxValue, (int)byte.MaxValue, (int)byte.MaxValue);
                }
                if (maximum > 20.0)
                {
                    DataGridView1[col, DataGridView1.Rows.Count - 3].Style.BackColor = Color.FromArgb((int)byte.MaxValue, (int)Byte.MinValue, (int)Byte.MinValue);
                    DataGridView1[col, DataGridView1.Rows.Count - 3].Style.ForeColor = Color.FromArgb((int)byte.MaxValue, (int)byte.MaxValue, (int)byte.MaxValue);
                }
                if (count > 1)
                {
                    DataGridView1[col, DataGridView1.Rows.Count - 1].Style.BackColor = Color.FromArgb((int)byte.MaxValue, (int)Byte.MinValue, (int)Byte.MinValue);
                    DataGridView1[col, DataGridView1.Rows.Count - 1].Style.ForeColor = Color.FromArgb((int)byte.MaxValue, (int)byte.MaxValue, (int)byte.MaxValue);
                }
                ++col;
            }

            Utils.Set_DataGrid(this.DataGridView1);
            this.DataGridView1.ColumnHeadersVisible = true;
        }
        
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Excel_Click(object sender, EventArgs e)
        {
        }
        
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DataGridView1_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Clicks on headers report an index of -1 and are ignored.
            if (e.RowIndex < 0 || e.ColumnIndex < 0)
                return;
            object label = this.DataGridView1[0, e.RowIndex].Value;
            // Rows whose first cell is empty, or is labelled with the count, mean or maximum text,
            // are ignored. Data rows and the minimum row open the message box.
            if (label == null || label.ToString() == "Nbr fois Utilisé" || label.ToString() == "Durée Moyenne" || label.ToString() == "Durée Maximale")
                return;
            Control[] Ctn_ListControls = Utils.Get_ctn_ListControls(this);
            Utils.Delete_ctn_Control(ref Ctn_ListControls, "", "img_agrand_messsage");
            object cellValue = this.DataGridView1[e.ColumnIndex, e.RowIndex].Value;
            // The text box is reached through a chain of names under Module3.Envoi.Instance.
            // Indexing Controls by a missing name returns null, so every level must exist.
            Module3.Envoi.Instance.Controls["Frm_Performance"].Controls["MessageGrand"].Controls["txt_messagebox"].Text = cellValue == null ? "" : cellValue.ToString();
            Utils.Initialise_MessageBox((Control)this, MessageBoxButtons.OK);
        }
        
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frm_Performance_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Logs the close the same way Button1 logs its click.
            string[] messageArray = Module3.Envoi.Append_LogTrace_Server("[Frm_Performance] [Frm_Performance_FormClosed]").Split(Module3.Envoi.separateur, StringSplitOptions.None);
            int num = messageArray.Length;
            for (int index = 0; index <= num - 1; ++index)
            {
                string message = messageArray[index];
                Module3.DPE.Fn_Enregistre_Evenement("(Audit) : " + message.Substring(6, message.Length - 6) + ": " + this.Text, 0);
            }
            // If the parent text starts with a digit, it is saved before Set_Text_Parent_Off and
            // written back if it still starts with a digit. An empty parent text makes
            // Substring(0, 1) throw.
            if (!Versioned.IsNumeric((object)Module3.Envoi.Instance.Parent.Text.Substring(0, 1)))
            {
                Utils.Set_Text_Parent_Off((Control)this);
            }
            else
            {
                string text = Module3.Envoi.Instance.Parent.Text;
                Utils.Set_Text_Parent_Off((Control)this);
                if (Versioned.IsNumeric((object)text.Substring(0, 1)))
                    Module3.Envoi.Instance.Parent.Text = text;
            }
            // Pairs with SetSnapshot in the load handler.
            UpdateBackgrdBlurEffect.ResetSnapshot();
        }

        
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frm_Performance_Load(object sender, EventArgs e)
        {
            // Logs the load the same way Button1 logs its click.
            string[] messageArray = Module3.Envoi.Append_LogTrace_Server("[Frm_Performance] [Frm_Performance_Load]").Split(Module3.Envoi.separateur, StringSplitOptions.None);
            int messageCount = messageArray.Length;
            for (int index = 0; index <= messageCount - 1; ++index)
            {
                string message = messageArray[index];
                Module3.DPE.Fn_Enregistre_Evenement("(Audit) : " + message.Substring(6, message.Length - 6) + ": " + this.Text, 0);
            }
            // Fonts are reset to the default size first, and that size is stored in the shared
            // This_font_size.
            Utils.Font_Size_to_default_ctrl((Control)this);
            Module3.Envoi.This_font_size = this.Font.Size;
            Utils.Set_Text_Parent_Off((Control)this);
            string str = this.Text;
            // The label uses the text of the parent form's container when both exist, and
            // otherwise the form's own caption.
            if (!Information.IsNothing((object)this.ParentForm) && !Information.IsNothing((object)this.ParentForm.Parent))
                str = "Form parent :" + this.ParentForm.Parent.Text;
            // The initialisation event is recorded only when Debug_Server_visible is false.
            if (!Module3.Magasin.Debug_Server_visible)
                Module3.DPE.Fn_Enregistre_Evenement(". Initialisation " + str, 0);
            Utils.Set_Text_Parent((Control)this);
            // Takes the blur snapshot of the parent form, which the close handler resets.
            UpdateBackgrdBlurEffect.SetSnapshot((Form)this.ParentForm);
        }
    }
}
