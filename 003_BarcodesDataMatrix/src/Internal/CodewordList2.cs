using System.Collections;
namespace Barcodes.DataMatrix.Internal{
/// <summary>
/// Untyped list that is pre-sized to the given capacity.
/// </summary>
internal class CodewordList2:ArrayList{
  public CodewordList2(int cap):base(cap){;}
}
}
