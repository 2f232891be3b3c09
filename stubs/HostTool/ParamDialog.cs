// Stand-in for the host tool's parameter dialog libraries (QTParamCtlLib, QTGridParamLib): a plain
// dialog that shows the suggested parameter name and the value; OK makes the value that parameter.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ExposeInterfacesLib;
using QTGridParamLib;

namespace QTParamCtlLib
{
    public enum eQTType
    {
        QT_STRING = 8
    }

    public enum tagParamUsage
    {
        PU_GENERAL = 0,
        paramUsageInput = 1,
        paramUsageOutput = 2
    }

    public struct CellValidationInfo
    {
    }

    public interface IValidateValue
    {
        void Validate(ref CellValidationInfo pCellValidationInfo);
    }

    public interface IQTParamCtl
    {
        void ShowParamDialog(ParamInfo pParam, IValidateValue pValidator, ref bool bChanged);
    }

    /// <summary>
    /// Shows pParam in a dialog. OK (bChanged true) makes the value the parameter named in the
    /// dialog: IsParameter becomes true and Value the name. Cancel leaves pParam as it was.
    /// </summary>
    [ComVisible(true)]
    [ProgId("Dorvevia.QTParamDlgLauncher")]
    public class QTParamDlgLauncher : IQTParamCtl
    {
        public void ShowParamDialog(ParamInfo pParam, IValidateValue pValidator, ref bool bChanged)
        {
            using (Form oDialog = new Form())
            {
                TextBox txtName = new TextBox();
                TextBox txtValue = new TextBox();
                Button btnOK = new Button();
                Button btnCancel = new Button();
                oDialog.Text = "Parameter";
                oDialog.FormBorderStyle = FormBorderStyle.FixedDialog;
                oDialog.StartPosition = FormStartPosition.CenterParent;
                oDialog.MinimizeBox = oDialog.MaximizeBox = oDialog.ShowInTaskbar = false;
                oDialog.ClientSize = new Size(320, 110);
                oDialog.Controls.Add(new Label { Text = "Name:", Location = new Point(10, 13), AutoSize = true });
                oDialog.Controls.Add(new Label { Text = "Value:", Location = new Point(10, 43), AutoSize = true });
                txtName.Name = "txtName";
                txtName.SetBounds(60, 10, 250, 20);
                txtName.Text = pParam.IsParameter ? Convert.ToString(pParam.CellValue) : pParam.SuggestedName;
                txtValue.Name = "txtValue";
                txtValue.SetBounds(60, 40, 250, 20);
                txtValue.ReadOnly = true;
                txtValue.Text = Convert.ToString(pParam.IsParameter ? pParam.Value : pParam.CellValue);
                btnOK.Text = "OK";
                btnOK.DialogResult = DialogResult.OK;
                btnOK.SetBounds(154, 75, 75, 23);
                btnCancel.Text = "Cancel";
                btnCancel.DialogResult = DialogResult.Cancel;
                btnCancel.SetBounds(235, 75, 75, 23);
                oDialog.Controls.AddRange(new Control[] { txtName, txtValue, btnOK, btnCancel });
                oDialog.AcceptButton = btnOK;
                oDialog.CancelButton = btnCancel;

                bChanged = oDialog.ShowDialog() == DialogResult.OK && txtName.Text.Trim() != "";
                if (bChanged)
                {
                    pParam.IsParameter = true;
                    pParam.Value = txtName.Text.Trim();
                }
            }
        }
    }
}

namespace QTGridParamLib
{
    using QTParamCtlLib;

    /// <summary>
    /// What the parameter dialog shows and gives back for one cell.
    /// </summary>
    [ComVisible(true)]
    public class ParamInfo
    {
        internal object CellValue;
        internal string SuggestedName;
        private IObjectRack m_Rack;

        public bool IsParameter { get; internal set; }
        public object Value { get; internal set; }
        public int CompareFlags { get; private set; }
        public tagParamUsage Usage { get; set; }

        /// <summary>
        /// vCellValue is what the cell shows, vParamValue the value behind a cell that is a
        /// parameter already; uiExpFlag 1 (a regular expression) comes back as CompareFlags bit 1.
        /// </summary>
        public void InitCellData(object vCellValue, object vParamValue, bool bIsParameter, int nReserved, eQTType eType, uint uiExpFlag, string sSuggestedName, bool bReserved, object pReserved)
        {
            CellValue = vCellValue;
            Value = bIsParameter ? vParamValue : vCellValue;
            IsParameter = bIsParameter;
            SuggestedName = sSuggestedName;
            CompareFlags = (CompareFlags & ~1) | (int)(uiExpFlag & 1);
        }

        public void InitGridData(int nReserved, bool bReserved, tagParamUsage eUsage, int nCompareFlags, int nReserved2, int nReserved3)
        {
            Usage = eUsage;
            CompareFlags = (nCompareFlags & ~1) | (CompareFlags & 1);
        }

        public void SetRack(IObjectRack pRack)
        {
            m_Rack = pRack;
        }
    }
}
