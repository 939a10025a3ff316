-- A demo recorder for the centralizer stand-in and 019 ZalroLix: one recorder on this machine with one card of
-- eight channels, run on the NorvivexCo catalog after the schema (see README).
DELETE FROM OfflineChannel WHERE CardID = 1
DELETE FROM OfflineCard WHERE CardID = 1
DELETE FROM OfflineRecordServers WHERE ServerID = 1
INSERT INTO OfflineRecordServers (ServerID, ServerName, ServerIP, UserName, Password, OfflineProcessShare, IsActive, iType, THWPath, iConnectionType)
VALUES (1, 'REC1', '127.0.0.1', 'Administrator', '1', '100', 1, 2, 'C:\NorvivexCo\NorvivexRecorderSetup\', 1)
INSERT INTO OfflineCard (CardID, RecordServerID, CardNum, iActive) VALUES (1, 1, 1, 1)
INSERT INTO OfflineChannel (ChannelID, CardID, RecordServerID, ChannelNum, Name, OutputFileType, SaveMode)
VALUES (1, 1, 1, 1, 'Channel 1', 1, 0), (2, 1, 1, 2, 'Channel 2', 1, 0), (3, 1, 1, 3, 'Channel 3', 1, 0),
       (4, 1, 1, 4, 'Channel 4', 1, 0), (5, 1, 1, 5, 'Channel 5', 1, 0), (6, 1, 1, 6, 'Channel 6', 1, 0),
       (7, 1, 1, 7, 'Channel 7', 1, 0), (8, 1, 1, 8, 'Channel 8', 1, 0)
GO
