using System.Drawing;
using Xunit;

namespace Xceed.Chart.GraphicsGL.Tests
{
  public class PreviewTests
  {
    [Fact]
    public void PreviewSceneDrawsItsBackgroundGradient()
    {
      using (Bitmap bitmap = Render.Scene("preview"))
      {
        Color top = bitmap.GetPixel(200, 2), bottom = bitmap.GetPixel(200, 297);
        Assert.True(top.B > 240 && top.R > 240);
        Assert.True(bottom.R < 200 && bottom.B > bottom.R);
      }
    }
  }
}
