/*
 * String names of message queues, grouped by component prefix, with TFEX counterparts that add
 * TFEX to both the identifier and the value. Sender and receiver must use the same constant for a
 * channel to line up. Because these are const, other assemblies compile the value in, so a changed
 * value reaches them only after they are rebuilt.
 */
namespace fenriVan.Common.NASDAQ.BIZ.NASDAQMessage.Constants
{
    public class MessageQueue
    {
        public const string CONSOLE_CMD_QUEUE = "ConsoleQueue";
        public const string CONSOLE_LOG_QUEUE = "ConsoleLogQueue";
        /// <summary>
        /// The MD and OE groups each have command and output queues, and OE also has an input
        /// queue; the TFEX lines that follow mirror them.
        /// </summary>
        public const string MD_CMD_QUEUE = "MDCmdQueue";
        public const string MD_OUT_QUEUE = "MDOutQueue";
        public const string MD_2_BGW_QUEUE = "MD2BgwQueue";
        public const string MD_TFEX_CMD_QUEUE = "MDTFEXCmdQueue";
        public const string MD_TFEX_OUT_QUEUE = "MDTFEXOutQueue";
        public const string MD_TFEX_2_BGW_QUEUE = "MDTFEX2BgwQueue";
        public const string OE_CMD_QUEUE = "OECmdQueue";
        public const string OE_OUT_QUEUE = "OEOutQueue";
        public const string OE_IN_QUEUE = "OEInQueue";
        public const string OE_TFEX_IN_QUEUE = "OETFEXInQueue";
        public const string OE_TFEX_OUT_QUEUE = "OETFEXOutQueue";
        public const string OE_TFEX_CMD_QUEUE = "OETFEXCmdQueue";
        public const string TUNNEL_ASSET_QUEUE = "TunnelAssetQueue";
        public const string TUNNEL_ORDER_QUEUE = "TunnelOrderQueue";

        /// <summary>
        /// These are the front TFEX variants of the two tunnel queues; the order one has a double
        /// underscore in its identifier but none in its value.
        /// </summary>
        public const string TUNNEL_ASSET_QUEUE_FRONT_TFEX = "TunnelAssetQueueFrontTFEX";
        public const string TUNNEL_ORDER_QUEUE__FRONT_TFEX = "TunnelOrderQueueFrontTFEX";

        /// <summary>
        /// Request and response queues come in pairs, and the TFEX versions keep the same split.
        /// </summary>
        public const string ORDER_CMD_QUEUE = "OrderCmdQueue";
        public const string OMS_REQ_QUEUE = "OmsReqQueue";
        public const string OMS_RESP_QUEUE = "OmsRespQueue";

        public const string ORDER_TFEX_CMD_QUEUE = "OrderTFEXCmdQueue";
        public const string OMS_TFEX_REQ_QUEUE = "OmsTFEXReqQueue";
        public const string OMS_TFEX_RESP_QUEUE = "OmsTFEXRespQueue";
        public const string BGW_CMD_QUEUE = "BgwCmdQueue";
        public const string BGW_TFEX_CMD_QUEUE = "BgwTFEXCmdQueue";
        public const string OMSGW_CMD_QUEUE = "OmsGwCmdQueue";
        public const string OMSGW_TFEX_CMD_QUEUE = "OmsGwTFEXCmdQueue";

        public const string ALERT_COMMAND_QUEUE = "AlertCommandQueue";
        public const string STOP_ORDER_COMMAND_QUEUE = "StopOrderCommandQueue";
        public const string BC_CMD_QUEUE = "BcCmdQueue";
        public const string BC_TFEX_CMD_QUEUE = "BcTFEXCmdQueue";

        /// <summary>
        /// These identifiers abbreviate to BT, while their values spell out BlockTrade.
        /// </summary>
        public const string BT_CMD_QUEUE = "BlockTradeCmdQueue";
        public const string BT_ORDER_QUEUE = "BlockTradeOrderQueue";

        #region  TCS MESSAGE QEUEUE
        /// <summary>
        /// These two identifiers start with ORDER_TFEX_TCS, but their values start with OmsTCS, so
        /// a search by one will not find the other.
        /// </summary>
        public const string ORDER_TFEX_TCS_REQ_QUEUE = "OmsTCSReqQueue";
        public const string ORDER_TFEX_TCS_RSP_QUEUE = "OmsTCSRspQueue";

        public const string TCS_DTM_REQ_IN_QUEUE = "TCSDTMReqInQueue";
        public const string TCS_MULT_CMD_QUEUE = "TCSMultCmdQueue";
        public const string TCS_RR_CMD_QUEUE = "TCSRRCmdQueue";
        public const string TCS_MULT_OUT_QUEUE = "TCSMultOutQueue";
        public const string TCS_REQ_IN_QUEUE = "TCSReqInQueue";
        public const string TCS_RSP_OUT_QUEUE = "TCSRspOutQueue";
        #endregion
    }
}
