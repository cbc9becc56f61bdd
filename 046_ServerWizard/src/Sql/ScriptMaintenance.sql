-- The procedure Maintenance, which the server runs as its database optimizer (EXEC Maintenance, no
-- arguments) at the maintenance times set in the server configuration. The wizard runs this file on
-- every install and update, whatever the version in the database, so the procedure is replaced here.
-- It rebuilds the indexes of the tables the server keeps writing to: the tracking and statistics
-- tables, the attached data, the alarms and the replication queue. Deleting old tracking rows is
-- the administrator's cleanup (DBCleanupTracking records it); nothing is deleted here.
IF OBJECT_ID('dbo.Maintenance') IS NOT NULL DROP PROCEDURE [dbo].[Maintenance]
GO
CREATE PROCEDURE [dbo].[Maintenance]
AS
BEGIN
    SET NOCOUNT ON
    ALTER INDEX ALL ON [dbo].[AgentTrackingDetails] REBUILD
    ALTER INDEX ALL ON [dbo].[ConversationTrackingDetails] REBUILD
    ALTER INDEX ALL ON [dbo].[ConversationTrackingStatistics] REBUILD
    ALTER INDEX ALL ON [dbo].[CallAttachedData] REBUILD
    ALTER INDEX ALL ON [dbo].[AlarmTracking] REBUILD
    ALTER INDEX ALL ON [dbo].[ReplicationMessages] REBUILD
END
GO
