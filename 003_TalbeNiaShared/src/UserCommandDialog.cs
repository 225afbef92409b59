/*
 * Modal dialog for changing one command value with up and down buttons. The constructor shows the
 * entity's current value, either as a label looked up in the command's enum items or as a number.
 * The buttons then move CurrentValue within the command's Min, Max and Step, or between enum keys,
 * and OK only raises OKClicked so the owner can read CurrentValue. Cancel closes the dialog
 * through its DialogResult.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using TalbeNia.Shared.Gadget;

namespace TalbeNia.Shared
{
    public partial class UserCommandDialog : Form
    {
        public event System.EventHandler OKClicked;

        public string Description
        {
            get { return _uiDescrptionLabel.Text; }
            set { _uiDescrptionLabel.Text = value; }

        }

        /// <summary>
        /// Write-only; setting it also makes the error label visible, and nothing here hides it
        /// again.
        /// </summary>
        public string ErrorMessage
        {
            set {
                _uiErrorMessage.Visible = true;
                _uiErrorMessage.Text = value; 
            
            }
        }

        /// <summary>
        /// Public fields; the buttons step against the command info's Min and Max, not against
        /// these.
        /// </summary>
        public double MinValue = double.MinValue;
        public double MaxValue = double.MaxValue;
        public double CurrentValue = double.NaN;
        private string unitString = "";
        private UserCommandInfo _commandInfo;

        #region -- Constructors & Destructor #########################################
        /// <summary>
        /// Constructor with arguments
        /// </summary>
        public UserCommandDialog(UserCommandInfo commandInfo,DataEntity dataEntity)
        {
            InitializeComponent();
            _commandInfo = commandInfo;
            if (commandInfo.EnumItems != null)
            {
                // With enum items, the numeric value is truncated to int and used as the key, so
                // it must name an existing item.
                _uiValueText.Text = commandInfo.EnumItems[(int)dataEntity.NumericValue];
            }
            else
            {
                _uiValueText.Text = dataEntity.NumericValue.ToString();
            }

             
            CurrentValue = dataEntity.NumericValue;
            
        }
        #endregion

        private void _uiOKButton_Click(object sender, EventArgs e)
        {
            if (OKClicked != null)
            {
                OKClicked(this,new EventArgs());
            }
        }

        private void _uiUpButton_Click(object sender, EventArgs e)
        {
           
            // The Max check applies in both branches, so even an enum step is refused when value
            // plus Step would pass Max.
            if (_commandInfo.EnumItems == null && CurrentValue + _commandInfo.Step <= _commandInfo.Max)
            {
                CurrentValue += _commandInfo.Step;
                _uiValueText.Text = CurrentValue.ToString() + unitString;
            }
            else if (_commandInfo.EnumItems != null
                && CurrentValue + _commandInfo.Step <= _commandInfo.Max)
            {
                
                bool found = false;
                int value = 0;
                // Walks the keys in the order the key collection gives them. On reaching the
                // current key it advances once and stops, so the next key is taken only if one
                // exists, and the last key leaves the value unchanged.
                IEnumerator<int> enumertor = _commandInfo.EnumItems.Keys.GetEnumerator();
                while (enumertor.MoveNext())
                {
                    value = enumertor.Current;
                    if (value == CurrentValue)
                    {
                        if (enumertor.MoveNext())
                            found = true;
                            break;
                    }
                }

                if (found)
                {
                    CurrentValue = enumertor.Current;
                    _uiValueText.Text = _commandInfo.EnumItems[(int)CurrentValue];
                }
                
            }

        }

        private void _uiDownButton_Click(object sender, EventArgs e)
        {
            List<int> airVentilationSpecItemsIndex = new List<int>();
            airVentilationSpecItemsIndex.Add(0);
            airVentilationSpecItemsIndex.Add(1);
            airVentilationSpecItemsIndex.Add(2);
            airVentilationSpecItemsIndex.Add(3);
            airVentilationSpecItemsIndex.Add(4);
            airVentilationSpecItemsIndex.Add(21);
            airVentilationSpecItemsIndex.Add(24);

            bool found = false;
            int preIndex = 0;

            // Numeric values step down by Step while staying at or above Min. A numeric value that
            // would drop below Min falls into the else branch and returns unchanged.
            if (_commandInfo.EnumItems == null && CurrentValue - _commandInfo.Step >= _commandInfo.Min)
            {
                CurrentValue -= _commandInfo.Step;
                _uiValueText.Text = CurrentValue.ToString() + unitString;
            }
            else
            {
                #region ### HARD CODE ### 

                // if Air Ventilation Spec SETTING
                if (_commandInfo.EnumItems == null)
                {
                    return;
                }
                // For this target the allowed values are the fixed sequence 0, 1, 2, 3, 4, 21, 24,
                // and Down moves to the previous entry, so 21 becomes 4. A value of 0, or one
                // outside the list, stays put.
                if (_commandInfo.TargetID == 16385)
                {
                    for (int x = airVentilationSpecItemsIndex.Count - 1; x >= 0; x--)
                    {
                        if (airVentilationSpecItemsIndex[x] == CurrentValue)
                        {
                            if (x - 1 >= 0)
                            {
                                found = true;
                                preIndex = airVentilationSpecItemsIndex[x - 1];
                                break;
                            }
                        }
                    }
                    if (found)
                    {
                        CurrentValue = preIndex;
                        _uiValueText.Text = _commandInfo.EnumItems[preIndex];
                    }
                }
                else
                {
                    // Other enum targets step down by exactly one, and only when that smaller key
                    // exists, so a gap in the keys stops the button.
                    if(_commandInfo.EnumItems.ContainsKey((int)CurrentValue-1))
                    {
                        
                            CurrentValue--;
                            _uiValueText.Text = _commandInfo.EnumItems[(int)CurrentValue];
                        
                    }
                }
                #endregion
            }

        }

    }
}
