using System.Windows.Forms;
using Xunit;

namespace XMLEditor.Tests
{
    public class FormTests
    {
        [Fact]
        public void Opens()
        {
            using (var f = new frmXmlEditor())
            {
                f.Show();
                Assert.True(f.Visible);
            }
        }
    }
}
