create table if not exists ofAdressen (IDNR int primary key, Email varchar(255));
create table if not exists ofDokumente (Id int auto_increment primary key, DokumenteName varchar(1024),
  TabelleName varchar(64), FilterString varchar(255));
create table if not exists ofEmails (MessageId varchar(255), Idnr int, Subject varchar(1024), Mailtext longtext,
  EmailFrom varchar(1024), EmailTo varchar(1024), DateReceived datetime);
create table if not exists ofVars (Name varchar(255) primary key, Wert varchar(1024));
