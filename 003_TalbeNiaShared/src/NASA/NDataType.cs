/*
 * Message data kinds valued 0x01 to 0x07, from read and write to ack and nack; zero names none.
 */
using System;

namespace TalbeNia.Shared.NASA
{
    #region NASA Data Type ---------------------------------------------------------
    public enum NDataType
    {
        Read = 0X01,
        Write = 0X02,
        Request = 0X03,
        Notifiaction = 0X04,
        Response = 0X05,
        Ack = 0X06,
        Nack = 0X07
    }
    #endregion
}
