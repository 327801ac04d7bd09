-- The tables that the scanner and audit forms read and write.
CREATE TABLE livescannerdata (
    basedraw_id VARCHAR(50),
    drw VARCHAR(10),
    fulladdress VARCHAR(200),
    DeliveryDate VARCHAR(20),
    ServerTime VARCHAR(20),
    PedId VARCHAR(20),
    location VARCHAR(200)
);

CREATE TABLE RETURNS (
    BASEDRAW_ID VARCHAR(50),
    DRAW VARCHAR(10),
    [RETURN] VARCHAR(10),
    DATE VARCHAR(20),
    TIME VARCHAR(20),
    DAMAGE VARCHAR(50),
    PedId VARCHAR(20)
);

CREATE TABLE liveaudit (
    basedraw_id VARCHAR(50),
    audited_date VARCHAR(20),
    audited_time VARCHAR(20),
    audited_draw VARCHAR(10),
    draw VARCHAR(10)
);
