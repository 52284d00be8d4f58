/*
 * Empty abstract base that lets the surface finish symbol data classes be handled through one
 * type.
 */
using System.Runtime.CompilerServices;

namespace DraveTra.QuaneRa.Models
{
  public abstract class SFSymbolData
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    protected SFSymbolData()
    {
    }
  }
}
