using calravia.common.Exceptions;
using Xunit;

namespace calravia.common.Tests
{
    public class ExceptionsTests
    {
        [Fact]
        public void BTExceptionCarriesCodeAndMessage()
        {
            BTException ex = new BTException(42, "boom");
            Assert.Equal(42, ex.ErrorCode);
            Assert.Equal("boom", ex.Message);
            Assert.Equal(7, new BTException(7, new[] { "a" }).ErrorCode);
        }
    }
}
