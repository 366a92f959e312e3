CREATE TABLE Images (
	FileName TEXT PRIMARY KEY,
	Thumbnail BLOB,
	FullImage BLOB,
	TimeAdded DATETIME,
	TimeLastModified DATETIME
);
