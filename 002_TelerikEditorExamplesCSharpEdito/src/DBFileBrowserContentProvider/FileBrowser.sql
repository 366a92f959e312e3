CREATE TABLE Items (
	ItemID INTEGER PRIMARY KEY AUTOINCREMENT,
	ParentID INT REFERENCES Items (ItemID),
	Name TEXT NOT NULL,
	IsDirectory INT NOT NULL,
	MimeType TEXT,
	Size INT NOT NULL,
	Content BLOB
);
INSERT INTO Items (ParentID, Name, IsDirectory, MimeType, Size) VALUES (NULL, 'Root', 1, '', 0);
