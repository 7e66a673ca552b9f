/*
 * Lists each Data Matrix symbol size as a SymbolInfo row: square sizes first, then rectangular
 * ones, ending with a row whose format is -1 and whose numbers are all zero. Rows follow
 * PreferredFormats order, so the format value minus one gives a row's index, and fAuto has no row.
 * In each row, the two numbers after the format repeat the size in the format name, for example 8
 * and 18 for Size8x18.
 */
using Barcodes.DataMatrix;
namespace Barcodes.DataMatrix.Internal{

internal sealed class SymbolSizeTable{

 /// <summary>
 /// The private constructor stops instances; only the static table is used.
 /// </summary>
 SymbolSizeTable(){}
/// <summary>
/// The row for format n is at index n-1. For example, Size32x32 (10) is at index 9 and Size16x48
/// (30) is at index 29. The final row, with format -1, is at index 30.
/// </summary>
public static readonly SymbolInfo[] SymbolSizes=new SymbolInfo[]{
	new SymbolInfo(PreferredFormats.Size10x10,10,10,8,8,3,5,8,8,1),
	new SymbolInfo(PreferredFormats.Size12x12,12,12,10,10,5,7,10,10,1),
	new SymbolInfo(PreferredFormats.Size14x14,14,14,12,12,8,10,12,12,1),
	new SymbolInfo(PreferredFormats.Size16x16,16,16,14,14,12,12,14,14,1),
	new SymbolInfo(PreferredFormats.Size18x18,18,18,16,16,18,14,16,16,1),
	new SymbolInfo(PreferredFormats.Size20x20,20,20,18,18,22,18,18,18,1),
	new SymbolInfo(PreferredFormats.Size22x22,22,22,20,20,30,20,20,20,1),
	new SymbolInfo(PreferredFormats.Size24x24,24,24,22,22,36,24,22,22,1),
	new SymbolInfo(PreferredFormats.Size26x26,26,26,24,24,44,28,24,24,1),
	new SymbolInfo(PreferredFormats.Size32x32,32,32,28,28,62,36,14,14,1),
	new SymbolInfo(PreferredFormats.Size36x36,36,36,32,32,86,42,16,16,1),
	new SymbolInfo(PreferredFormats.Size40x40,40,40,36,36,114,48,18,18,1),
	new SymbolInfo(PreferredFormats.Size44x44,44,44,40,40,144,56,20,20,1),
	new SymbolInfo(PreferredFormats.Size48x48,48,48,44,44,174,68,22,22,1),
	new SymbolInfo(PreferredFormats.Size52x52,52,52,48,48,204,84,24,24,2),
	new SymbolInfo(PreferredFormats.Size64x64,64,64,56,56,280,112,14,14,2),
	new SymbolInfo(PreferredFormats.Size72x72,72,72,64,64,368,144,16,16,4),
	new SymbolInfo(PreferredFormats.Size80x80,80,80,72,72,456,192,18,18,4),
	new SymbolInfo(PreferredFormats.Size88x88,88,88,80,80,576,224,20,20,4),
	new SymbolInfo(PreferredFormats.Size96x96,96,96,88,88,696,272,22,22,4),
	new SymbolInfo(PreferredFormats.Size104x104,104,104,96,96,816,336,24,24,6),
	new SymbolInfo(PreferredFormats.Size120x120,120,120,108,108,1050,408,18,18,6),
	new SymbolInfo(PreferredFormats.Size132x132,132,132,120,120,1304,496,20,20,8),
	new SymbolInfo(PreferredFormats.Size144x144,144,144,132,132,1558,620,22,22,10),
	new SymbolInfo(PreferredFormats.Size8x18,8,18,6,16,5,7,6,16,1),
	new SymbolInfo(PreferredFormats.Size8x32,8,32,6,28,10,11,6,14,1),
	new SymbolInfo(PreferredFormats.Size12x26,12,26,10,24,16,14,10,24,1),
	new SymbolInfo(PreferredFormats.Size12x36,12,36,10,32,22,18,10,16,1),
	new SymbolInfo(PreferredFormats.Size16x36,16,36,14,32,32,24,14,16,1),
	new SymbolInfo(PreferredFormats.Size16x48,16,48,14,44,49,28,14,22,1),
	new SymbolInfo((PreferredFormats)(-1),0,0,0,0,0,0,0,0,0)
};
}}
