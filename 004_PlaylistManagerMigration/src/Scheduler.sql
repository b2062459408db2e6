-- Schema of the old scheduler database (Scheduler.sdf), from SchedulerDataSet.
CREATE TABLE [Bookmarks] (
    [ID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Definition] NVARCHAR(100),
    [StartTime] NVARCHAR(10),
    [EndTime] NVARCHAR(10),
    [Length] NVARCHAR(10),
    [Description] NVARCHAR(255),
    [Location] NVARCHAR(1000),
    [ListName] NVARCHAR(100)
);

CREATE TABLE [DailyScheduler] (
    [ID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Icon] IMAGE,
    [UseDate] NVARCHAR(100),
    [StartDate] DATETIME,
    [UseTime] NVARCHAR(100),
    [StartTime] NVARCHAR(50),
    [FileName] NVARCHAR(255),
    [Location] NVARCHAR(1000),
    [Time] NVARCHAR(10),
    [ListName] NVARCHAR(100)
);

CREATE TABLE [Lists] (
    [ID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ListName] NVARCHAR(100),
    [Description] NVARCHAR(255),
    [SchedulerType] NVARCHAR(20),
    [Created] DATETIME
);

CREATE TABLE [Scheduler] (
    [ID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Icon] IMAGE,
    [File] NVARCHAR(255),
    [Time] NVARCHAR(10),
    [UseBookmark] BIT,
    [Bookmark] NVARCHAR(100),
    [UseRepeat] BIT,
    [Repeat] SMALLINT,
    [Location] NVARCHAR(1000),
    [ListName] NVARCHAR(100)
);
