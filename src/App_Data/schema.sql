-- The site's database on SQLite (the stand-in for SQL Server): the auction tables, the tables of
-- Mono's SqliteMembershipProvider and SqliteRoleProvider, and the categories, which no page creates.
CREATE TABLE Category (
    categoryID INTEGER PRIMARY KEY AUTOINCREMENT,
    Name VARCHAR(50) NOT NULL UNIQUE
);
CREATE TABLE Auction (
    auctionID INTEGER PRIMARY KEY AUTOINCREMENT,
    ownerID UNIQUEIDENTIFIER NOT NULL,
    title VARCHAR(100) NOT NULL,
    subTitle VARCHAR(100) NOT NULL,
    condition VARCHAR(50) NOT NULL,
    categoryID INTEGER NOT NULL REFERENCES Category (categoryID),
    startingDate DATETIME NOT NULL,
    startingPrice MONEY NOT NULL,
    reserveAmount MONEY NOT NULL,
    dimensions VARCHAR(100) NOT NULL,
    description TEXT NOT NULL
);
CREATE TABLE Shipping (
    shippingID INTEGER PRIMARY KEY AUTOINCREMENT,
    AuctionID INTEGER NOT NULL REFERENCES Auction (auctionID),
    Method VARCHAR(50) NOT NULL,
    Price MONEY NOT NULL,
    DeliveryTime INTEGER NOT NULL,
    Restrictions VARCHAR(300) NOT NULL
);
CREATE TABLE Image (
    imageID INTEGER PRIMARY KEY AUTOINCREMENT,
    auctionID INTEGER NOT NULL REFERENCES Auction (auctionID),
    image BLOB NOT NULL
);
CREATE TABLE Bid (
    bidID INTEGER PRIMARY KEY AUTOINCREMENT,
    auctionID INTEGER NOT NULL REFERENCES Auction (auctionID),
    ownerID UNIQUEIDENTIFIER NOT NULL,
    bidAmount MONEY NOT NULL
);
CREATE TABLE Feedback (
    feedbackID INTEGER PRIMARY KEY AUTOINCREMENT,
    auctionID INTEGER NOT NULL REFERENCES Auction (auctionID),
    score INTEGER NOT NULL
);
CREATE TABLE Users (
    pId UNIQUEIDENTIFIER NOT NULL PRIMARY KEY,
    Username VARCHAR(255) NOT NULL,
    ApplicationName VARCHAR(255) NOT NULL,
    Email VARCHAR(128),
    Comment VARCHAR(255),
    Password VARCHAR(128) NOT NULL,
    PasswordQuestion VARCHAR(255),
    PasswordAnswer VARCHAR(255),
    IsApproved BOOLEAN,
    LastActivityDate DATETIME,
    LastLoginDate DATETIME,
    LastPasswordChangedDate DATETIME,
    CreationDate DATETIME,
    IsOnLine BOOLEAN,
    IsLockedOut BOOLEAN,
    LastLockedOutDate DATETIME,
    FailedPasswordAttemptCount INTEGER,
    FailedPasswordAttemptWindowStart DATETIME,
    FailedPasswordAnswerAttemptCount INTEGER,
    FailedPasswordAnswerAttemptWindowStart DATETIME,
    UNIQUE (Username, ApplicationName)
);
CREATE TABLE Roles (
    Rolename VARCHAR(255) NOT NULL,
    ApplicationName VARCHAR(255) NOT NULL,
    PRIMARY KEY (Rolename, ApplicationName)
);
CREATE TABLE UsersInRoles (
    Username VARCHAR(255) NOT NULL,
    Rolename VARCHAR(255) NOT NULL,
    ApplicationName VARCHAR(255) NOT NULL,
    PRIMARY KEY (Username, Rolename, ApplicationName)
);
INSERT INTO Category (Name) VALUES ('Antiques'), ('Books'), ('Computers'), ('Electronics'), ('Sports');
