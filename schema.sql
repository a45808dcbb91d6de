CREATE TABLE IF NOT EXISTS staffs (
  staffid INT PRIMARY KEY,
  stafffirstname VARCHAR(100),
  stafflastname VARCHAR(100)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS mediaplayer (
  mediaid INT AUTO_INCREMENT PRIMARY KEY,
  MediaFileName VARCHAR(255),
  FileName VARCHAR(255),
  inputby INT,
  updateby INT,
  Deleted TINYINT NOT NULL DEFAULT 0
) DEFAULT CHARSET=utf8mb4;
