/*
 * Runs a refrigerant amount check against the main outdoor unit and shows the verdict in a form.
 * On construction and on each button click, setupRefCheck resets every label and flag through
 * initializeView, reads the check status from the unit, and probes whether the check is supported,
 * closing the form when it is not. When the status is 1, calculateRefValue reads each module's
 * judgement value and a weight for that module over the communication service, forms a weighted
 * average, and corrects it by pipe ratio and drop option. The click handler then grades that
 * result against a threshold that the option flags lower. DeviceEntityUpdated fills the four
 * judgement labels as the unit's values change, and the verdict text goes to the report service.
 */
namespace TalbeNia.View
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Threading;
    using System.Windows.Forms;
    using TalbeNia.Service;
    using TalbeNia.Shared;
    using TalbeNia.Shared.NASA;
    using TalbeNia.Communicator.NASA;

    public partial class NewRefCheckView : Form
    {
        private Button btn_CheckResult;
        private Label lb_Result;
        private Label lb_Value;
        private Label lb_judgementA_1;
        private Label lb_judgementA_3;
        private Label lb_judgementA_2;
        private Label lb_judgementA_4;
        private Label lb_pipeRate;
        private Label label1;
        private Label label2;
        private Label label3;
        private Label label4;
        private Label label5;
        private Label label6;
        private Label label7;
        private Label lb_moduleAvg;
        private Label label8;
        private Label lb_Fvalue;
        private Label label9;
        private Label lb_f1Value;
        private Label label11;
        private Label lb_f2Value;
        private Label label10;
        private Label label12;
        private Label label13;
        private Label label14;

        /// <summary>
        /// Holds the value of the single message in the 0x809C reply. The click handler branches on
        /// 0, 1, 2 and 3; any other value leaves the result label empty.
        /// </summary>
        public int refCheckOperationStatus = 0;         // 동작상태
        /// <summary>
        /// Holds the value computed by calculateRefValue for status 1. A value of 0 is shown as not
        /// inspected, not graded.
        /// </summary>
        public double refCheckOperationResult = 0;      // 동작결과
        /// <summary>
        /// Cleared only when the 0x8613 reply carries no message sets, just before the form closes
        /// itself.
        /// </summary>
        public bool isSupportNewRefCheck = true;
        /// <summary>
        /// Set by calculateRefValue and read right after it by the click handler, which uses them
        /// to choose the threshold. initializeView clears both, so no flag carries over from an
        /// earlier click.
        /// </summary>
        private bool isSetDropOption = false;
        private bool isSetPipeLenOption = false;

        /// <summary>
        /// Lower bound of the normal range: 75 when either option flag is set, otherwise 80. The
        /// upper bound is fixed at 120 in the click handler.
        /// </summary>
        public int firstPoint = 0;

        /// <summary>
        /// InitializeComponent has to come first because initializeView writes to the labels it
        /// creates. setupRefCheck calls initializeView again, so the reset runs twice on
        /// construction.
        /// </summary>
        public NewRefCheckView()
        {
            InitializeComponent();

            // View 초기화
            initializeView();

            setupRefCheck();
        }

        /// <summary>
        /// 냉매량검지 View 초기화
        /// </summary>
        private void initializeView()
        {
            // The click handler recolours this label for each verdict, so it is set back to white
            // here.
            lb_Result.BackColor = Color.White;

            lb_Result.Text = string.Empty;
            lb_Value.Text = string.Empty;
            lb_moduleAvg.Text = string.Empty;
            lb_judgementA_1.Text = string.Empty;
            lb_judgementA_2.Text = string.Empty;
            lb_judgementA_3.Text = string.Empty;
            lb_judgementA_4.Text = string.Empty;
            lb_pipeRate.Text = string.Empty;
            lb_Fvalue.Text = string.Empty;
            lb_f1Value.Text = string.Empty;
            lb_f2Value.Text = string.Empty;

            // The window title and button text come from LocalText keys and replace the designer
            // texts.
            Text = LocalText.GetInstance().GetAppText("MenuAddOn_Tools_RefrigerantDetect");

            btn_CheckResult.Text = LocalText.GetInstance().GetAppText("Button_Execute");

            firstPoint = 0;
            refCheckOperationStatus = 0;
            refCheckOperationResult = 0;
            isSupportNewRefCheck = true;
            isSetDropOption = false;
            isSetPipeLenOption = false;

            // The first outdoor unit found as "Main" is the one whose entity changes drive
            // DeviceEntityUpdated.
            List<DeviceUnit> deviceUnitList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor, "Main");

            // Variable 값이 변경될 때 이벤트 처리
            DeviceUnit deviceUnit = deviceUnitList[0];
            deviceUnit.EntityUpdated += new EventHandler<DataEntityEventArgs>(this.DeviceEntityUpdated);

        } // private void initializeView()

        /// <summary>
        /// RefCheck 수행을 위한 설정 + 1차 동작 수행
        /// </summary>
        private void setupRefCheck()
        {
            // View 초기화
            initializeView();

            // Check 지원 여부 확인
            int operationCnt = 0;
            // The outer loop makes up to three attempts to read the status. The inner loop then
            // makes up to three attempts at the support probe, with its own count reset to 0.
            while (true)
            {
                // The unit list is looked up again on every attempt, not reused from
                // initializeView.
                List<DeviceUnit> deviceUnitList = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor, "Main");

                DeviceUnit outdoor = deviceUnitList[0];
                NPacket reqPacket = null;
                CrpResult crpResult = null;

                reqPacket = NPacket.Create(outdoor.Address, NPacketType.Normal, NDataType.Read, 0x809C);
                crpResult = ServiceManager.CommunicationService.NSend(reqPacket);
                // A reply counts only if it has exactly one message set and that set is 0x809C.
                // Otherwise the count rises: 1 and 2 retry, and 3 falls through to the break
                // below.
                if (crpResult.State == CrpState.Fail || crpResult.ResponsePacket.MessageSetList == null || crpResult.ResponsePacket.MessageSetList.Count != 1
                    || crpResult.ResponsePacket.MessageSetList[0].MessageNumber != 0x809C)
                {
                    ++operationCnt;

                    // 3회 시도
                    if (operationCnt < 3)
                    {
                        continue;
                    }
                }
                else
                {
                    // The status is taken only from a valid reply. After three failures it keeps
                    // the 0 set by initializeView, and the click shows not inspected.
                    refCheckOperationStatus = crpResult.ResponsePacket.MessageSetList[0].MsgValue;
                    operationCnt = 0;

                    // 지원 여부 확인 시도
                    while (true)
                    {
                        // The probe sends 0x8613 with a 5-byte payload of zeros.
                        reqPacket = NPacket.Create(outdoor.Address, NPacketType.Normal, NDataType.Read, 0x8613, new byte[5]);
                        crpResult = ServiceManager.CommunicationService.NSend(reqPacket);
                        // Unlike the status read, a reply with a null or empty message set list is
                        // not a failure here. It reaches the else branch and marks the check as
                        // unsupported.
                        if (crpResult.State == CrpState.Fail || (crpResult.ResponsePacket.MessageSetList != null && crpResult.ResponsePacket.MessageSetList.Count != 0
                            && crpResult.ResponsePacket.MessageSetList[0].MessageNumber != 0x8613))
                        {
                            ++operationCnt;

                            if (operationCnt < 3)
                            {
                                continue;
                            }
                        }
                        else
                        {
                            if (crpResult.ResponsePacket.MessageSetList == null || crpResult.ResponsePacket.MessageSetList.Count == 0)
                            {
                                // This is the only way to leave the method early. Return skips the
                                // outer break, and the form closes instead of waiting for a click.
                                isSupportNewRefCheck = false;
                                this.Close();
                                return;
                            }
                        }
                        // This break is reached after a supported reply or after the third failed
                        // probe. In both cases isSupportNewRefCheck stays true.
                        break;
                    } // while(true) ,  지원 여부 확인 시도
                }
                break;
            } // while (true) , Refcheck 상태 시도
        } // private void setupRefCheck()

        private void DeviceEntityUpdated(object sender, DataEntityEventArgs e)
        {
            DeviceUnit du = sender as DeviceUnit;
            // Only the four judgement IDs are handled; any other entity change is ignored. Each
            // one shows the entity's text form, which calculateRefValue later overwrites with the
            // numeric value.
            if (e.DataEntity.ID == "VAR_OUT_REF_MAIN_A")
            {
                lb_judgementA_1.Text = e.DataEntity.TextValue;
            }
            else if (e.DataEntity.ID == "VAR_OUT_REF_SUB1_A")
            {
                lb_judgementA_2.Text = e.DataEntity.TextValue;
            }
            else if (e.DataEntity.ID == "VAR_OUT_REF_SUB2_A")
            {
                lb_judgementA_3.Text = e.DataEntity.TextValue;
            }
            else if (e.DataEntity.ID == "VAR_OUT_REF_SUB3_A")
            {
                lb_judgementA_4.Text = e.DataEntity.TextValue;
            }
        }

        /// <summary>
        /// 냉매량검지 버튼
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btn_CheckResult_Click(object sender, EventArgs e)
        {
            // Each click first redoes the full reset and status read, so the flags, labels and
            // status always come from this click, not from an earlier one.
            setupRefCheck();
            double totalAvg = 0;
            string strResult = "N/A";

            if (refCheckOperationStatus == 0)
            {
                lb_Result.Text = LocalText.GetInstance().GetAppText("RefResult_NotInspect");
                lb_Result.BackColor = Color.LightGray;
            }
            else if (refCheckOperationStatus == 1)
            {
                // This call must come before the threshold choice because it is what sets
                // isSetDropOption and isSetPipeLenOption.
                refCheckOperationResult = calculateRefValue();

                if(isSetDropOption ||  isSetPipeLenOption)
                {
                    // For example, with the drop option set a result of 78 counts as normal.
                    // Without either option, 78 is below 80 and shows as insufficient.
                    firstPoint = 75;
                }
                else
                {
                    firstPoint = 80;
                }

                // A result of 0 comes, for example, from calculateRefValue finding no main outdoor
                // unit, or from no module being used with pipeRate 0.
                if (refCheckOperationResult == 0)
                {
                    lb_Result.Text = LocalText.GetInstance().GetAppText("RefResult_NotInspect");
                    lb_Result.BackColor = Color.LightGray;
                }
                else if (refCheckOperationResult < firstPoint)
                {
                    lb_Result.Text = LocalText.GetInstance().GetAppText("RefResult_Insufficient");
                    lb_Result.BackColor = Color.Yellow;
                }
                else if (refCheckOperationResult <= 120)
                {
                    lb_Result.Text = LocalText.GetInstance().GetAppText("RefResult_Normal");
                    lb_Result.BackColor = Color.PaleGreen;
                }
                else
                {
                    lb_Result.Text = LocalText.GetInstance().GetAppText("RefResult_Excessive");
                    lb_Result.BackColor = Color.DeepPink;
                }

                lb_Value.Text = refCheckOperationResult.ToString();
            }
            else if (refCheckOperationStatus == 2)
            {
                lb_Result.Text = LocalText.GetInstance().GetAppText("RefResult_NotJudgment");
                lb_Result.BackColor = Color.LightGray;
            }
            else if (refCheckOperationStatus == 3)
            {
                // Status 3 uses the insufficient text but keeps a grey background, unlike the
                // yellow used for a computed shortfall.
                lb_Result.Text = LocalText.GetInstance().GetAppText("RefResult_Insufficient");
                lb_Result.BackColor = Color.LightGray;
            }

            // The report gets the label's current text. For a status outside 0 to 3 that text is
            // the empty string left by initializeView.
            ServiceManager.ReportDataService.setRefrigerantResult(lb_Result.Text);
        }

        /// <summary>
        /// 냉매 측정 값(=냉매 량)
        /// </summary>
        /// <returns></returns>
        private double calculateRefValue()
        {
            // pipeRate stays 0 unless the unit exposes STR_OUT_REF_CHECK_INFO. With 0, the final
            // formula reduces to moduleAvg.
            int pipeRate = 0;
            double weightedSum = 0, weightSum = 0;

            double moduleAvg = 0;
            double f1Value = 0, f2Value = 0, f_value = 0;
            double result;

            int cnt = 0;

            // The labels are filled by DeviceEntityUpdated on this (the window's) thread, so this
            // lets the pending updates in, at most 9 times, then continues anyway with whatever
            // is present. The pipe-rate label is only filled below, so all 9 are taken.
            while (true)
            {
                if ((!lb_pipeRate.Text.Equals(string.Empty)) && (!lb_judgementA_1.Text.Equals(string.Empty))
                    && (!lb_judgementA_2.Text.Equals(string.Empty)) && (!lb_judgementA_3.Text.Equals(string.Empty))
                    && (!lb_judgementA_4.Text.Equals(string.Empty)))
                {
                    break;
                }
                else
                {
                    ++cnt;
                    if (cnt < 10)
                    {
                        Application.DoEvents();
                    }
                    else
                    {
                        break;
                    }
                }
            }

            // With no main outdoor unit the method returns 0.0, which the click handler shows as
            // not inspected.
            List<DeviceUnit> outDevicelist = ServiceManager.DeviceUnitService.FindDeviceUnits(NAddress.AddressClass.Outdoor, "Main");
            if (outDevicelist.Count == 0)
            {
                return 0.0;
            }
            DeviceUnit outDevice = outDevicelist[0];

            if (outDevice.DataEntities.ContainsKey("STR_OUT_REF_CHECK_INFO"))
            {
                pipeRate = Convert.ToInt32(outDevice.DataEntities["VAR_OUT_PIPE_REF_RATE"].NumericValue);
                lb_pipeRate.Text = pipeRate.ToString();
            }

            // A module takes part only if its judgement entity exists and is non-zero. The same
            // read-and-weigh steps then repeat for sub1 to sub3, whose addresses differ only in
            // SetAddress 1, 2 and 3.
            if (outDevice.DataEntities.ContainsKey("VAR_OUT_REF_MAIN_A") && outDevice.DataEntities["VAR_OUT_REF_MAIN_A"].NumericValue != 0)
            {
                double val = outDevice.DataEntities["VAR_OUT_REF_MAIN_A"].NumericValue;
                double compVal = 0;
                int operationCnt = 0;

                while(true)
                {
                    // Reads 0x82AF from this module. Its value becomes the module's weight in the
                    // average, with up to three attempts like the status read.
                    NPacket reqPacket = NPacket.Create(outDevice.Address, NPacketType.Normal, NDataType.Read, 0x82AF);
                    CrpResult crpResult = ServiceManager.CommunicationService.NSend(reqPacket);
                    if (crpResult.State == CrpState.Fail || crpResult.ResponsePacket.MessageSetList == null || crpResult.ResponsePacket.MessageSetList.Count != 1
                        || crpResult.ResponsePacket.MessageSetList[0].MessageNumber != 0x82AF)
                    {
                        ++operationCnt;

                        // 3회 시도
                        if (operationCnt < 3)
                        {
                            continue;
                        }
                    }
                    else
                    {
                        compVal = crpResult.ResponsePacket.MessageSetList[0].MsgValue;
                    }
                    break;
                }
                // If all three reads fail, compVal stays 0. The module then adds nothing to either
                // sum and drops out of the average, yet its label is still set below.
                weightedSum += val * compVal;
                weightSum += compVal;

                // This replaces the text written by DeviceEntityUpdated with the numeric value
                // used in the sum.
                lb_judgementA_1.Text = val.ToString();
            }

            if (outDevice.DataEntities.ContainsKey("VAR_OUT_REF_SUB1_A") && outDevice.DataEntities["VAR_OUT_REF_SUB1_A"].NumericValue != 0)
            {
                // The clone keeps the main unit's address and changes only SetAddress, so the main
                // unit's own address is left unchanged.
                NAddress sub1Address = outDevice.Address.Clone();
                sub1Address.SetAddress = 1;
                double val = outDevice.DataEntities["VAR_OUT_REF_SUB1_A"].NumericValue;
                double compVal = 0;
                int operationCnt = 0;

                while (true)
                {
                    NPacket reqPacket = NPacket.Create(sub1Address, NPacketType.Normal, NDataType.Read, 0x82AF);
                    CrpResult crpResult = ServiceManager.CommunicationService.NSend(reqPacket);
                    if (crpResult.State == CrpState.Fail || crpResult.ResponsePacket.MessageSetList == null || crpResult.ResponsePacket.MessageSetList.Count != 1
                        || crpResult.ResponsePacket.MessageSetList[0].MessageNumber != 0x82AF)
                    {
                        ++operationCnt;

                        // 3회 시도
                        if (operationCnt < 3)
                        {
                            continue;
                        }
                    }
                    else
                    {
                        compVal = crpResult.ResponsePacket.MessageSetList[0].MsgValue;
                    }
                    break;
                }

                weightedSum += val * compVal;
                weightSum += compVal;

                lb_judgementA_2.Text = val.ToString();
            }

            if (outDevice.DataEntities.ContainsKey("VAR_OUT_REF_SUB2_A") && outDevice.DataEntities["VAR_OUT_REF_SUB2_A"].NumericValue != 0)
            {
                NAddress sub1Address = outDevice.Address.Clone();
                sub1Address.SetAddress = 2;
                double val = outDevice.DataEntities["VAR_OUT_REF_SUB2_A"].NumericValue;
                double compVal = 0;
                int operationCnt = 0;

                while (true)
                {
                    NPacket reqPacket = NPacket.Create(sub1Address, NPacketType.Normal, NDataType.Read, 0x82AF);
                    CrpResult crpResult = ServiceManager.CommunicationService.NSend(reqPacket);
                    if (crpResult.State == CrpState.Fail || crpResult.ResponsePacket.MessageSetList == null || crpResult.ResponsePacket.MessageSetList.Count != 1
                        || crpResult.ResponsePacket.MessageSetList[0].MessageNumber != 0x82AF)
                    {
                        ++operationCnt;

                        // 3회 시도
                        if (operationCnt < 3)
                        {
                            continue;
                        }
                    }
                    else
                    {
                        compVal = crpResult.ResponsePacket.MessageSetList[0].MsgValue;
                    }
                    break;
                }
                weightedSum += val * compVal;
                weightSum += compVal;

                lb_judgementA_3.Text = val.ToString();
            }

            if (outDevice.DataEntities.ContainsKey("VAR_OUT_REF_SUB3_A") && outDevice.DataEntities["VAR_OUT_REF_SUB3_A"].NumericValue != 0)
            {
                NAddress sub1Address = outDevice.Address.Clone();
                sub1Address.SetAddress = 3;
                double val = outDevice.DataEntities["VAR_OUT_REF_SUB3_A"].NumericValue;
                double compVal = 0;
                int operationCnt = 0;

                while (true)
                {
                    NPacket reqPacket = NPacket.Create(sub1Address, NPacketType.Normal, NDataType.Read, 0x82AF);
                    CrpResult crpResult = ServiceManager.CommunicationService.NSend(reqPacket);
                    if (crpResult.State == CrpState.Fail || crpResult.ResponsePacket.MessageSetList == null || crpResult.ResponsePacket.MessageSetList.Count != 1
                        || crpResult.ResponsePacket.MessageSetList[0].MessageNumber != 0x82AF)
                    {
                        ++operationCnt;

                        // 3회 시도
                        if (operationCnt < 3)
                        {
                            continue;
                        }
                    }
                    else
                    {
                        compVal = crpResult.ResponsePacket.MessageSetList[0].MsgValue;
                    }
                    break;
                }
                weightedSum += val * compVal;
                weightSum += compVal;

                lb_judgementA_4.Text = val.ToString();
            }

            // 모듈가중평균
            if(weightSum == 0)
            {
                // A zero weight sum, because no module qualified or every weight read failed,
                // gives 0 rather than dividing by zero. f1 is then 0.05 and f2 is -0.15.
                moduleAvg = 0.0;
            }
            else
            {
                // For example, main 90 with weight 2 and sub1 100 with weight 1 give (180 + 100) /
                // 3 = 93.33.
                moduleAvg = weightedSum / weightSum;
                
            }
            
            lb_moduleAvg.Text = moduleAvg.ToString();

            // f1 식
            f1Value = moduleAvg / 100 + 0.05;
            // Only an upper cap applies. moduleAvg 110 gives 1.15, capped to 1.05, and moduleAvg
            // 93.33 gives 0.9833.
            f1Value = (f1Value > 1.05) ? 1.05 : f1Value;
            // f2 식
            f2Value = moduleAvg / 100 - 0.15;
            // moduleAvg 110 gives 0.95, capped to 0.9, and 93.33 gives 0.7833. Low averages can
            // make this negative.
            f2Value = (f2Value > 0.9) ? 0.9 : f2Value;

            // 옵션에 따른 f식 설정
            if (outDevice.DataEntities.ContainsKey("BoptID_Drop"))
            {
                // If BoptID_Drop is missing or holds a value other than 0 to 3, f_value stays 0.
                // The pipe term then only subtracts.
                if (outDevice.DataEntities["BoptID_Drop"].NumericValue == 0) // 일반
                {
                    f_value = f1Value;
                    
                }
                else if (outDevice.DataEntities["BoptID_Drop"].NumericValue == 1 || outDevice.DataEntities["BoptID_Drop"].NumericValue == 2) // 고낙차A, 고낙차B
                {
                    f_value = f1Value * 1.04;
                    // Only drop values 1 and 2 set this flag. Value 3 changes f_value but keeps
                    // the 80 threshold unless the pipe-length option is set.
                    isSetDropOption = true;
                }
                else if (outDevice.DataEntities["BoptID_Drop"].NumericValue == 3) // 저낙차
                {
                    f_value = f1Value * f2Value;
                }
            }

            // 장배관 체크
            if (outDevice.DataEntities.ContainsKey("BoptID_PipeLen"))
            {
                if (outDevice.DataEntities["BoptID_PipeLen"].NumericValue == 1 || outDevice.DataEntities["BoptID_PipeLen"].NumericValue == 2)
                {
                    // Pipe-length values 1 or 2 only lower the threshold. They take no part in the
                    // formula.
                    isSetPipeLenOption = true;
                }
            }

            // View 출력
            lb_f1Value.Text = f1Value.ToString();
            lb_f2Value.Text = f2Value.ToString();
            lb_Fvalue.Text = f_value.ToString();
            // initializeView never clears label12 and label14, so without these keys they keep
            // their previous text or the designer text.
            if (outDevice.DataEntities.ContainsKey("BoptID_Drop"))
                label12.Text = outDevice.DataEntities["BoptID_Drop"].TextValue;
            if (outDevice.DataEntities.ContainsKey("BoptID_PipeLen"))
                label14.Text = outDevice.DataEntities["BoptID_PipeLen"].TextValue;
            
            // 계산 공식
            result = (moduleAvg - moduleAvg * pipeRate / 100) + (f_value * pipeRate);

            // The formula is moduleAvg reduced by pipeRate percent, plus f_value times pipeRate.
            // With moduleAvg 93.33, pipeRate 20 and drop 0: 93.33 - 18.67 + 0.9833 × 20 = 94.33,
            // which is normal at a threshold of 80.
            return result;
        }
    } // public partial class NewRefCheckView : Form
}
