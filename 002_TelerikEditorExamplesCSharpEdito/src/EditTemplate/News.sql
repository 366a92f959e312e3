.read SaveInDatabase/News.sql
INSERT INTO News (NewsDate, NewsText) VALUES (datetime('now', 'localtime'), '<p>The editor now edits news in the grid.</p>');
INSERT INTO News (NewsDate, NewsText) VALUES (datetime('now', 'localtime'), '<p>Click Edit to change a news item in place.</p>');
INSERT INTO News (NewsDate, NewsText) VALUES (datetime('now', 'localtime'), '<p>Delete removes a news item.</p>');
