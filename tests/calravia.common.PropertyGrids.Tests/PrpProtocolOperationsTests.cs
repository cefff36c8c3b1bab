/*
 * Checks that the protocol-operations grid turns each AddOperation call into a row. Each row's
 * display name is the message text, rows are numbered by property id from zero, and the newest row
 * stays selected. Both tests build the grid through NewGrid and dispose of it with using.
 */
using calravia.common.PropertyGrids;
using VisualHint.SmartPropertyGrid;
using Xunit;
using MessageType = calravia.common.PropertyGrids.PrpProtocolOperations.PrpGridMessageType;

namespace calravia.common.PropertyGrids.Tests
{
    public class PrpProtocolOperationsTests
    {
        private static PrpProtocolOperations NewGrid()
        {
            // Sized as StepDataTransfer lays it out.
            PrpProtocolOperations grid = new PrpProtocolOperations();
            grid.Size = new System.Drawing.Size(459, 162);
            return grid;
        }

        [Fact]
        public void OperationAndResultRowsAreShownAndNewestSelected()
        {
            using (PrpProtocolOperations grid = NewGrid())
            {
                // StepDataTransfer.SafeUpdateList feeds the grid through AddOperation.
                grid.AddOperation(MessageType.Operation, "Download configuration");
                grid.AddOperation(MessageType.Result, "Firmware 1.2.3");

                // Only the number of images is checked, not which image a given row shows.
                Assert.Equal(5, grid.ImageList.Images.Count);
                // FindProperty looks rows up by id: the first AddOperation gets id 0 and the
                // second id 1, and each DisplayName is the text passed in.
                Assert.Equal("Download configuration", grid.FindProperty(0).Property.DisplayName);
                Assert.Equal("Firmware 1.2.3", grid.FindProperty(1).Property.DisplayName);
                // Id 1 is the second row added, so selection moved to the newest row instead of
                // staying on the first.
                Assert.Equal(1, grid.SelectedPropertyEnumerator.Property.Id);
            }
        }

        [Fact]
        public void ClearRestartsNumberingAndSelectionReturnsToNewest()
        {
            using (PrpProtocolOperations grid = NewGrid())
            {
                grid.AddOperation(MessageType.Info, "old");
                // Clear drops the "old" row, and the assertion below that "first" has id 0 shows
                // that the id counter restarted instead of continuing at 1.
                grid.Clear();
                grid.AddOperation(MessageType.Info, "first");
                grid.AddOperation(MessageType.Warning, "second");
                Assert.Equal("first", grid.FindProperty(0).Property.DisplayName);

                // Picking an older row is pushed back onto the newest one.
                grid.SelectProperty(grid.FindProperty(0));
                // Id 1 is "second", the newest row, so the request to select id 0 did not stick.
                Assert.Equal(1, grid.SelectedPropertyEnumerator.Property.Id);
            }
        }
    }
}
