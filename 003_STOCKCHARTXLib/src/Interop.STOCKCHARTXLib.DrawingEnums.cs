/*
 * Declares three enumerations, each tagged with a fixed GUID, for line-study kinds, trade signal
 * symbols and drawing order.
 */
using System;
using System.Runtime.InteropServices;

namespace STOCKCHARTXLib {

	#region Enums

	/// <summary>
	/// The Guid attribute from InteropServices gives the enum a fixed identity for COM interop.
	/// </summary>
	[Guid("F24289D1-3AD6-436D-7355-74EF8CCE07D7")]
	public enum StudyType {
		lsEllipse = 0,
		lsRectangle = 1,
		lsTrendLine = 2,
		lsSpeedLines = 3,
		lsGannFan = 4,
		lsFibonacciArcs = 5,
		lsFibonacciFan = 6,
		lsFibonacciRetracements = 7,
		lsFibonacciTimeZones = 8,
		lsTironeLevels = 9,
		lsQuadrantLines = 10,
		lsRaffRegression = 11,
		lsErrorChannel = 12,
		lsHorizontal = 13,
		lsFibonacciProjection = 14
	} // StudyType;
	
	[Guid("F24289D5-3AD6-436D-9355-92EF8CCE00D1")]
	public enum SymbolType {
		/// <summary>
		/// Numbering starts at 1 and skips 4, so casting 4 yields an unnamed value.
		/// </summary>
		soBuySymbolObject = 1,
		soSellSymbolObject = 2,
		soExitSymbolObject = 3,
		soExitLongSymbolObject = 5,
		soExitShortSymbolObject = 6,
		soSignalSymbolObject = 7
	} // SymbolType;
		
	[Guid("F24217D5-3AD4-436D-9555-74EF8CCE00D6")]
	public enum ZOrder {
		/// <summary>
		/// Front and back differ only in sign.
		/// </summary>
		zOrderFront = 1,
		zOrderBack = -1
	} // ZOrder;
	#endregion
	
}
