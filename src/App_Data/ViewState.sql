-- The table of SqlViewStateProvider: one row for each saved page state, under its key.
CREATE TABLE IF NOT EXISTS ViewState (
    Id varchar(32) PRIMARY KEY,
    State text NOT NULL
);
