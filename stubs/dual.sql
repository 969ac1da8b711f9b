-- Stand-in part: Oracle's one-row DUAL table, which PostgreSQL lacks.
CREATE VIEW DUAL AS SELECT CAST('X' AS VARCHAR(1)) AS DUMMY;
