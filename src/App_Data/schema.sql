-- The site's tables and the rows its pages need. Safe to run again.
CREATE TABLE IF NOT EXISTS access_levels (
    id integer PRIMARY KEY,
    name text NOT NULL
);

CREATE TABLE IF NOT EXISTS certs (
    id smallint PRIMARY KEY,
    name text NOT NULL,
    active boolean NOT NULL
);

CREATE TABLE IF NOT EXISTS users (
    user_id serial PRIMARY KEY,
    username text NOT NULL UNIQUE,
    password text NOT NULL,
    role text NOT NULL,
    email text NOT NULL DEFAULT '',
    first_name text NOT NULL DEFAULT '',
    last_name text NOT NULL DEFAULT '',
    active boolean NOT NULL DEFAULT true,
    license text NOT NULL DEFAULT '',
    phone text NOT NULL DEFAULT '',
    access_level integer NOT NULL REFERENCES access_levels,
    can_sign boolean NOT NULL DEFAULT false,
    cert_id smallint REFERENCES certs,
    is_locked boolean NOT NULL DEFAULT false,
    failed_attempts integer NOT NULL DEFAULT 0,
    created timestamp NOT NULL DEFAULT now()
);

INSERT INTO access_levels (id, name) VALUES (1, 'Read Only'), (2, 'Data Entry'), (3, 'Supervisor')
    ON CONFLICT DO NOTHING;

INSERT INTO certs (id, name, active) VALUES (1, 'Level 1 Inspector', true), (2, 'Level 2 Inspector', true), (3, 'Retired Inspector', false)
    ON CONFLICT DO NOTHING;

INSERT INTO users (username, password, role, email, first_name, last_name, access_level)
    VALUES ('admin', 'Admin#2026', 'admin', 'admin@localhost', 'Site', 'Administrator', 3)
    ON CONFLICT DO NOTHING;
