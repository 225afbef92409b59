using System;
using System.Windows.Forms;

using TalbeNia.Controller;
using TalbeNia.Shared;
using TalbeNia.Service;

namespace TalbeNia.View
{
    /// <summary>
    /// Used to distinguish Remocon's action.
    /// </summary>
    public enum Action
    {
        /// <summary>
        /// 모든 수조 Off
        /// </summary>
        WaterPower,

        /// <summary>
        /// 멀티 에어컨의 Power unit On/Off
        /// </summary>
        Power,

        /// <summary>
        /// 모든 수조 Mode
        /// </summary>
        WaterMode,

        /// <summary>
        /// 모든 수조 Temp
        /// </summary>
        WaterTemp,

        /// <summary>
        /// Set FanSpeed
        /// </summary>
        FanSpeed,

        /// <summary>
        /// Set AC mode
        /// </summary>
        ACMode,

        /// <summary>
        /// Set AC temp.
        /// </summary>
        ACTemp, //온도

        /// <summary>
        /// 실내기 용량 제어
        /// </summary>
        Level,

        /// <summary>
        /// 냉방 하한 온도 설정
        /// </summary>
        CoolLowerLimit,

        /// <summary>
        /// 냉방 상한 온도 설정
        /// </summary>
        CoolUpperLimit,

        /// <summary>
        /// 난방 하한 온도 설정
        /// </summary>
        HeatLowerLimit,

        /// <summary>
        /// 난방 상한 온도 설정
        /// </summary>
        HeatUpperLimit,

        /// <summary>
        /// 냉방 하한 온도 설정 해제
        /// </summary>
        CoolLowerLimitClear,

        /// <summary>
        /// 냉방 상한 온도 설정 해제
        /// </summary>
        CoolUpperLimitClear,

        /// <summary>
        /// 난방 하한 온도 설정 해제
        /// </summary>
        HeatLowerLimitClear,

        /// <summary>
        /// 난방 상한 온도 설정 해제
        /// </summary>
        HeatUpperLimitClear,

        /// <summary>
        /// 설정한 냉방 난방 상한 하한 동작 해제
        /// </summary>
        ModeLimitClear,

        /// <summary>
        /// 운전 가능 온도 설정
        /// </summary>
        TemperatureSensor,
    }
    /// <summary>
    /// Used for displaying Radio button of operation.(Used only indoor)
    /// </summary>
    public enum Operation
    {
        /// <summary>
        /// 자동
        /// </summary>
        AUTO = 1,
        /// <summary>
        /// 냉방
        /// </summary>
        COOL,
        /// <summary>
        /// 난방
        /// </summary>
        HEAT,
        /// <summary>
        /// 송풍
        /// </summary>
        FAN,
        /// <summary>
        /// 제습
        /// </summary>
        DRY,
        /// <summary>
        /// 일반 환기
        /// </summary>
        NORMALVENT,
        /// <summary>
        /// 전열 교환 환기
        /// </summary>
        EXCHANGEVENT,
        /// <summary>
        /// 방범 겸용 환기
        /// </summary>
        AIRFRESH,
        /// <summary>
        /// 수면운전
        /// </summary>
        SLEEP,
        /// <summary>
        /// 아니머그넷 환기 자동
        /// </summary>
        AUTOVENT,
    }
    /// <summary>
    /// Used for displaying Radio button of the FanSpeed.(Used only indoor)
    /// </summary>
    public enum FanSpeed
    {
        /// <summary>
        /// 자동
        /// </summary>
        AUTO = 1,
        /// <summary>
        /// 약풍
        /// </summary>
        LOW,
        /// <summary>
        /// 중풍
        /// </summary>
        MIDDLE,
        /// <summary>
        /// 강풍
        /// </summary>
        HIGH,
    }


    /// <summary>
    /// Used for displaying Radio button of hydro.
    /// </summary>
    /// <remarks>
    /// 합쳐지고 몇가지 추가되었습니다.
    /// </remarks>
    public enum HydroOperation
    {
        /// <summary>
        /// not used
        /// </summary>
        NoHydro,
        /// <summary>
        /// 절약
        /// </summary>
        HydroSave,
        /// <summary>
        /// 정상
        /// </summary>
        HydroNormal,
        /// <summary>
        /// 출력
        /// </summary>
        HydroPower,
        /// <summary>
        /// 강제가열
        /// </summary>
        HydroForce
    }

}
