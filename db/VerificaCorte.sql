-- Schema of the database that the library reads, for MariaDB in place of the organisation's SQL
-- Server: the tables, the two stored procedures of CortesRepository and the Materias table of its
-- English-subjects query. Loading it again starts from empty tables.

DROP TABLE IF EXISTS Alumnos, Materias, PlanMaterias, MateriasAprobadas, Preinscripciones,
    CortesPorcentaje, CortesMateria, CortesPracticas, CortesServicio;

CREATE TABLE Alumnos (
    clave_unica BIGINT NOT NULL,
    clave_carrera VARCHAR(10) NOT NULL,
    clave_plan_estudios SMALLINT NOT NULL,
    generacion SMALLINT NOT NULL,
    clave_area_especializacion SMALLINT NOT NULL DEFAULT 0,
    tipo_ingreso SMALLINT NOT NULL,
    promedio DECIMAL(4, 2) NOT NULL,
    practicas BOOL NOT NULL DEFAULT FALSE,
    servicio BOOL NOT NULL DEFAULT FALSE,
    PRIMARY KEY (clave_unica, clave_carrera, clave_plan_estudios)
);

-- English subjects are those of area 4 or whose name starts with INGLES.
CREATE TABLE Materias (
    clave_materia INT NOT NULL PRIMARY KEY,
    nombre VARCHAR(100) NOT NULL,
    clave_area SMALLINT NOT NULL DEFAULT 0,
    creditos SMALLINT NOT NULL DEFAULT 0
);

-- The subjects of each career's plan, with their level (semester).
CREATE TABLE PlanMaterias (
    clave_carrera VARCHAR(10) NOT NULL,
    clave_plan_estudios SMALLINT NOT NULL,
    clave_materia INT NOT NULL,
    nivel SMALLINT NOT NULL,
    PRIMARY KEY (clave_carrera, clave_plan_estudios, clave_materia)
);

CREATE TABLE MateriasAprobadas (
    clave_unica BIGINT NOT NULL,
    clave_materia INT NOT NULL,
    PRIMARY KEY (clave_unica, clave_materia)
);

CREATE TABLE Preinscripciones (
    clave_unica BIGINT NOT NULL,
    clave_materia INT NOT NULL,
    ciclo INT NOT NULL,
    periodo INT NOT NULL,
    PRIMARY KEY (clave_unica, ciclo, periodo, clave_materia)
);

-- The cutoff criteria of a career and plan; each applies to the subjects from level desde_nivel up.
CREATE TABLE CortesPorcentaje (
    id INT AUTO_INCREMENT PRIMARY KEY,
    clave_carrera VARCHAR(10) NOT NULL,
    clave_plan_estudios SMALLINT NOT NULL,
    desde_nivel SMALLINT NOT NULL DEFAULT 1,
    nivel_inicio SMALLINT NOT NULL,
    nivel_fin SMALLINT NOT NULL,
    porcentaje_minimo DECIMAL(5, 2) NOT NULL
);

CREATE TABLE CortesMateria (
    id INT AUTO_INCREMENT PRIMARY KEY,
    clave_carrera VARCHAR(10) NOT NULL,
    clave_plan_estudios SMALLINT NOT NULL,
    desde_nivel SMALLINT NOT NULL DEFAULT 1,
    clave_materia INT NOT NULL
);

CREATE TABLE CortesPracticas (
    id INT AUTO_INCREMENT PRIMARY KEY,
    clave_carrera VARCHAR(10) NOT NULL,
    clave_plan_estudios SMALLINT NOT NULL,
    desde_nivel SMALLINT NOT NULL DEFAULT 1
);

CREATE TABLE CortesServicio (
    id INT AUTO_INCREMENT PRIMARY KEY,
    clave_carrera VARCHAR(10) NOT NULL,
    clave_plan_estudios SMALLINT NOT NULL,
    desde_nivel SMALLINT NOT NULL DEFAULT 1
);

-- Inside the procedures an unqualified name is a parameter, so every column is qualified.

-- The student of that career and plan with the counts of the cycle; no row for an unknown key.
CREATE OR REPLACE PROCEDURE sp_InfoAlumnoCorte(clave_unica BIGINT, carrera VARCHAR(10), plan SMALLINT,
    generacion SMALLINT, area_especializacion SMALLINT, nivel_llevar SMALLINT, nivel_generacion SMALLINT,
    ciclo INT, periodo INT)
SELECT a.clave_unica, a.clave_carrera, a.clave_plan_estudios, a.generacion, a.clave_area_especializacion,
       a.tipo_ingreso, nivel_llevar AS nivel_llevar, a.promedio,
       (SELECT COUNT(*) FROM PlanMaterias pm
         WHERE pm.clave_carrera = carrera AND pm.clave_plan_estudios = plan
           AND pm.nivel = nivel_generacion) AS materias_nivel_generacion,
       (SELECT COUNT(*) FROM PlanMaterias pm
          JOIN MateriasAprobadas ma ON ma.clave_materia = pm.clave_materia AND ma.clave_unica = a.clave_unica
         WHERE pm.clave_carrera = carrera AND pm.clave_plan_estudios = plan
           AND pm.nivel = nivel_generacion) AS aprobadas_nivel_generacion,
       (SELECT COUNT(*) FROM Preinscripciones p
         WHERE p.clave_unica = a.clave_unica AND p.ciclo = ciclo AND p.periodo = periodo) AS preinscritas_total,
       (SELECT COUNT(*) FROM Preinscripciones p
          JOIN PlanMaterias pm ON pm.clave_materia = p.clave_materia
           AND pm.clave_carrera = carrera AND pm.clave_plan_estudios = plan
         WHERE p.clave_unica = a.clave_unica AND p.ciclo = ciclo AND p.periodo = periodo
           AND pm.nivel = nivel_generacion) AS preinscritas_nivel_generacion,
       (SELECT COUNT(*) FROM Preinscripciones p
          JOIN PlanMaterias pm ON pm.clave_materia = p.clave_materia
           AND pm.clave_carrera = carrera AND pm.clave_plan_estudios = plan
          JOIN Materias m ON m.clave_materia = p.clave_materia
         WHERE p.clave_unica = a.clave_unica AND p.ciclo = ciclo AND p.periodo = periodo
           AND pm.nivel > nivel_generacion
           AND NOT (m.clave_area = 4 OR m.nombre LIKE 'INGLES%')) AS preinscritas_adelantadas
  FROM Alumnos a
 WHERE a.clave_unica = clave_unica AND a.clave_carrera = carrera AND a.clave_plan_estudios = plan;

-- The criteria of the career and plan that apply to the subject, in four result sets: percentage,
-- required subject, internships, social service.
DELIMITER //
CREATE OR REPLACE PROCEDURE sp_VerificarCorte(clave_unica BIGINT, carrera VARCHAR(10), plan SMALLINT,
    generacion SMALLINT, area_especializacion SMALLINT, clave_materia INT, nivel_materia SMALLINT,
    ciclo INT, periodo INT)
BEGIN
    SELECT c.id, c.nivel_inicio, c.nivel_fin, c.porcentaje_minimo,
           (SELECT COALESCE(100 * SUM(IF(ma.clave_materia IS NULL, 0, m.creditos)) / SUM(m.creditos), 0)
              FROM PlanMaterias pm
              JOIN Materias m ON m.clave_materia = pm.clave_materia
              LEFT JOIN MateriasAprobadas ma ON ma.clave_materia = pm.clave_materia AND ma.clave_unica = clave_unica
             WHERE pm.clave_carrera = carrera AND pm.clave_plan_estudios = plan
               AND pm.nivel BETWEEN c.nivel_inicio AND c.nivel_fin) AS porcentaje_real
      FROM CortesPorcentaje c
     WHERE c.clave_carrera = carrera AND c.clave_plan_estudios = plan AND c.desde_nivel <= nivel_materia
     ORDER BY c.id;

    SELECT c.id, c.clave_materia, m.nombre,
           EXISTS (SELECT 1 FROM MateriasAprobadas ma
                    WHERE ma.clave_unica = clave_unica AND ma.clave_materia = c.clave_materia) AS aprobada
      FROM CortesMateria c
      JOIN Materias m ON m.clave_materia = c.clave_materia
     WHERE c.clave_carrera = carrera AND c.clave_plan_estudios = plan AND c.desde_nivel <= nivel_materia
     ORDER BY c.id;

    SELECT c.id, a.practicas
      FROM CortesPracticas c
      JOIN Alumnos a ON a.clave_unica = clave_unica AND a.clave_carrera = carrera AND a.clave_plan_estudios = plan
     WHERE c.clave_carrera = carrera AND c.clave_plan_estudios = plan AND c.desde_nivel <= nivel_materia
     ORDER BY c.id;

    SELECT c.id, a.servicio
      FROM CortesServicio c
      JOIN Alumnos a ON a.clave_unica = clave_unica AND a.clave_carrera = carrera AND a.clave_plan_estudios = plan
     WHERE c.clave_carrera = carrera AND c.clave_plan_estudios = plan AND c.desde_nivel <= nivel_materia
     ORDER BY c.id;
END //
DELIMITER ;
